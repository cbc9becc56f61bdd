' Provides overloads of the MaxIgnoredDuration aggregate. Each overload passes its arguments
' straight to the seven-argument MaxIgnoredDuration(timeStamp, agent, conversationType, skill,
' language, lower, upper) and returns that TimeSpan unchanged. The overloads differ only in which
' arguments the caller supplies. An omitted time stamp, agent, skill or language is passed as
' Nothing, an omitted conversation type as ConversationType.Undefined, an omitted lower bound as 0
' and an omitted upper bound as Integer.MaxValue. No overload keeps state or adds logic, so
' results and exceptions come entirely from the seven-argument form.
Partial Public Class RealtimeAgentStatistics

#Region "Aggregation function"

#Region "MaxIgnoredDuration"

    ''' <summary>
    ''' Agent, conversation type and skill are passed on as given, with no bounds supplied. The time
    ''' stamp and language slots receive Nothing, and the range is fixed at 0 to Integer.MaxValue. A
    ''' new overload needs a sequence of parameter types that no other overload here already uses,
    ''' because Visual Basic overloads cannot differ by parameter names alone.
    ''' </summary>
    Public Function MaxIgnoredDuration(agent As GeneralDefinitions.Struct_Agent,
                                       conversationType As ConversationType,
                                       skill As GeneralDefinitions.Struct_Skill) As TimeSpan

        Return MaxIgnoredDuration(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' This is the language counterpart of the overload above. The skill slot becomes Nothing, so
    ''' skill and language never need to be supplied together.
    ''' </summary>
    Public Function MaxIgnoredDuration(agent As GeneralDefinitions.Struct_Agent,
                                       conversationType As ConversationType,
                                       language As GeneralDefinitions.Struct_Language) As TimeSpan

        Return MaxIgnoredDuration(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' This is the fullest of the overloads without bounds. All four descriptive filters are passed
    ''' on, and only the time stamp and the fixed 0 to Integer.MaxValue range are filled in.
    ''' </summary>
    Public Function MaxIgnoredDuration(agent As GeneralDefinitions.Struct_Agent,
                                       conversationType As ConversationType,
                                       skill As GeneralDefinitions.Struct_Skill,
                                       language As GeneralDefinitions.Struct_Language) As TimeSpan

        Return MaxIgnoredDuration(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' No agent is given, so the agent and time stamp slots both receive Nothing. Conversation type
    ''' and skill are passed on in their positions.
    ''' </summary>
    Public Function MaxIgnoredDuration(conversationType As ConversationType,
                                       skill As GeneralDefinitions.Struct_Skill) As TimeSpan

        Return MaxIgnoredDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Works like the conversation-type-and-skill overload with language in place of skill. The
    ''' skill position receives Nothing.
    ''' </summary>
    Public Function MaxIgnoredDuration(conversationType As ConversationType,
                                       language As GeneralDefinitions.Struct_Language) As TimeSpan

        Return MaxIgnoredDuration(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Agent and time stamp become Nothing, the three other filters are passed on, and the range
    ''' stays at 0 to Integer.MaxValue.
    ''' </summary>
    Public Function MaxIgnoredDuration(conversationType As ConversationType,
                                       skill As GeneralDefinitions.Struct_Skill,
                                       language As GeneralDefinitions.Struct_Language) As TimeSpan

        Return MaxIgnoredDuration(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Without a conversation-type argument, ConversationType.Undefined fills that slot. Every
    ''' overload in this file that omits the conversation type does the same.
    ''' </summary>
    Public Function MaxIgnoredDuration(skill As GeneralDefinitions.Struct_Skill,
                                       language As GeneralDefinitions.Struct_Language) As TimeSpan

        Return MaxIgnoredDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Single-agent form. The remaining slots take the defaults Nothing,
    ''' ConversationType.Undefined, Nothing, Nothing, 0 and Integer.MaxValue, in that order.
    ''' </summary>
    Public Function MaxIgnoredDuration(agent As GeneralDefinitions.Struct_Agent) As TimeSpan

        Return MaxIgnoredDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Overload resolution chooses among the one-argument forms by the argument's static type. A
    ''' value typed as ConversationType lands here, and a plain Integer goes to the upper-bound
    ''' overload below.
    ''' </summary>
    Public Function MaxIgnoredDuration(conversationType As ConversationType) As TimeSpan

        Return MaxIgnoredDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Skill-only form. The conversation type defaults to Undefined, and the agent, language and
    ''' time stamp slots become Nothing.
    ''' </summary>
    Public Function MaxIgnoredDuration(skill As GeneralDefinitions.Struct_Skill) As TimeSpan

        Return MaxIgnoredDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Language-only form, built the same way as the skill-only overload with the language in the
    ''' fifth position.
    ''' </summary>
    Public Function MaxIgnoredDuration(language As GeneralDefinitions.Struct_Language) As TimeSpan

        Return MaxIgnoredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' A single Integer is read as the upper bound, not the lower. MaxIgnoredDuration(5) passes
    ''' lower 0 and upper 5, while the two-Integer form MaxIgnoredDuration(2, 5) passes lower 2 and
    ''' upper 5.
    ''' </summary>
    Public Function MaxIgnoredDuration(upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Every overload that takes a time stamp also takes an upper bound. Passing Integer.MaxValue
    ''' here reproduces the upper bound that the overloads without a time stamp use by default.
    ''' </summary>
    Public Function MaxIgnoredDuration(timeStamp As TimeStamp,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Time stamp plus agent. The conversation type falls back to Undefined, skill and language to
    ''' Nothing, and the lower bound to 0.
    ''' </summary>
    Public Function MaxIgnoredDuration(timeStamp As TimeStamp,
                                       agent As GeneralDefinitions.Struct_Agent,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' The conversation type is the only descriptive filter passed on with the time stamp here.
    ''' Agent, skill and language all become Nothing.
    ''' </summary>
    Public Function MaxIgnoredDuration(timeStamp As TimeStamp,
                                       conversationType As ConversationType,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Skill is passed on in the fourth position. Undefined fills the conversation-type slot
    ''' between the Nothing agent and the skill.
    ''' </summary>
    Public Function MaxIgnoredDuration(timeStamp As TimeStamp,
                                       skill As GeneralDefinitions.Struct_Skill,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Language is passed on in the fifth position, with skill passed as Nothing ahead of it.
    ''' </summary>
    Public Function MaxIgnoredDuration(timeStamp As TimeStamp,
                                       language As GeneralDefinitions.Struct_Language,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' Agent and conversation type with a time stamp. The upper bound is still required because no
    ''' time-stamped overload supplies a default for it.
    ''' </summary>
    Public Function MaxIgnoredDuration(timeStamp As TimeStamp,
                                       agent As GeneralDefinitions.Struct_Agent,
                                       conversationType As ConversationType,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Parameters follow the seven-argument order with the conversation type skipped. That is why
    ''' skill comes directly after agent here, while the call inserts Undefined between them.
    ''' </summary>
    Public Function MaxIgnoredDuration(timeStamp As TimeStamp,
                                       agent As GeneralDefinitions.Struct_Agent,
                                       skill As GeneralDefinitions.Struct_Skill,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Agent, skill and language go through with the time stamp, and only the conversation type is
    ''' defaulted. Lower is 0, so the range runs from 0 to the caller's upper.
    ''' </summary>
    Public Function MaxIgnoredDuration(timeStamp As TimeStamp,
                                       agent As GeneralDefinitions.Struct_Agent,
                                       skill As GeneralDefinitions.Struct_Skill,
                                       language As GeneralDefinitions.Struct_Language,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' Agent and language with a time stamp. Skill is passed as Nothing and the conversation type
    ''' as Undefined.
    ''' </summary>
    Public Function MaxIgnoredDuration(timeStamp As TimeStamp,
                                       agent As GeneralDefinitions.Struct_Agent,
                                       language As GeneralDefinitions.Struct_Language,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' Four arguments are passed on besides upper, and only the language is defaulted to Nothing.
    ''' </summary>
    Public Function MaxIgnoredDuration(timeStamp As TimeStamp,
                                       agent As GeneralDefinitions.Struct_Agent,
                                       conversationType As ConversationType,
                                       skill As GeneralDefinitions.Struct_Skill,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(timeStamp, agent, conversationType, skill, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Same as the previous overload except that the language is passed on and the skill is passed
    ''' as Nothing.
    ''' </summary>
    Public Function MaxIgnoredDuration(timeStamp As TimeStamp,
                                       agent As GeneralDefinitions.Struct_Agent,
                                       conversationType As ConversationType,
                                       language As GeneralDefinitions.Struct_Language,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(timeStamp, agent, conversationType, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' Agent is Nothing here, and the time stamp, conversation type and skill are passed on with
    ''' the caller's upper bound.
    ''' </summary>
    Public Function MaxIgnoredDuration(timeStamp As TimeStamp,
                                       conversationType As ConversationType,
                                       skill As GeneralDefinitions.Struct_Skill,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Time stamp with conversation type, skill and language. Agent is the only filter left at
    ''' Nothing.
    ''' </summary>
    Public Function MaxIgnoredDuration(timeStamp As TimeStamp,
                                       conversationType As ConversationType,
                                       skill As GeneralDefinitions.Struct_Skill,
                                       language As GeneralDefinitions.Struct_Language,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(timeStamp, Nothing, conversationType, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' Conversation type and language with a time stamp. Skill and agent receive Nothing.
    ''' </summary>
    Public Function MaxIgnoredDuration(timeStamp As TimeStamp,
                                       conversationType As ConversationType,
                                       language As GeneralDefinitions.Struct_Language,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' Skill and language with a time stamp. The conversation type becomes Undefined and the agent
    ''' Nothing.
    ''' </summary>
    Public Function MaxIgnoredDuration(timeStamp As TimeStamp,
                                       skill As GeneralDefinitions.Struct_Skill,
                                       language As GeneralDefinitions.Struct_Language,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' The overloads from here to the two-Integer form drop the time stamp but keep an explicit
    ''' upper bound. In each of them the time stamp slot receives Nothing and the lower bound 0.
    ''' </summary>
    Public Function MaxIgnoredDuration(agent As GeneralDefinitions.Struct_Agent,
                                       conversationType As ConversationType,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Agent and skill with an upper bound. The conversation type is Undefined and the language
    ''' Nothing.
    ''' </summary>
    Public Function MaxIgnoredDuration(agent As GeneralDefinitions.Struct_Agent,
                                       skill As GeneralDefinitions.Struct_Skill,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Agent and language with an upper bound. Skill is passed as Nothing between the Undefined
    ''' conversation type and the language.
    ''' </summary>
    Public Function MaxIgnoredDuration(agent As GeneralDefinitions.Struct_Agent,
                                       language As GeneralDefinitions.Struct_Language,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' Agent, skill and language with an upper bound. Only the time stamp and conversation type are
    ''' defaulted.
    ''' </summary>
    Public Function MaxIgnoredDuration(agent As GeneralDefinitions.Struct_Agent,
                                       skill As GeneralDefinitions.Struct_Skill,
                                       language As GeneralDefinitions.Struct_Language,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' This overload differs from the unbounded agent, conversation type and skill overload only by
    ''' its trailing Integer. That extra parameter is what lets both signatures exist side by side.
    ''' </summary>
    Public Function MaxIgnoredDuration(agent As GeneralDefinitions.Struct_Agent,
                                       conversationType As ConversationType,
                                       skill As GeneralDefinitions.Struct_Skill,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(Nothing, agent, conversationType, skill, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Agent, conversation type and language with an upper bound. Skill becomes Nothing.
    ''' </summary>
    Public Function MaxIgnoredDuration(agent As GeneralDefinitions.Struct_Agent,
                                       conversationType As ConversationType,
                                       language As GeneralDefinitions.Struct_Language,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(Nothing, agent, conversationType, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' All four filters plus an upper bound. Calling this with Integer.MaxValue gives the same
    ''' arguments as the four-filter overload without bounds.
    ''' </summary>
    Public Function MaxIgnoredDuration(agent As GeneralDefinitions.Struct_Agent,
                                       conversationType As ConversationType,
                                       skill As GeneralDefinitions.Struct_Skill,
                                       language As GeneralDefinitions.Struct_Language,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(Nothing, agent, conversationType, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' Conversation type and skill with an upper bound. Agent and language receive Nothing.
    ''' </summary>
    Public Function MaxIgnoredDuration(conversationType As ConversationType,
                                       skill As GeneralDefinitions.Struct_Skill,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Conversation type and language with an upper bound. Agent and skill receive Nothing.
    ''' </summary>
    Public Function MaxIgnoredDuration(conversationType As ConversationType,
                                       language As GeneralDefinitions.Struct_Language,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(Nothing, Nothing, conversationType, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' Conversation type, skill and language with an upper bound. Only the time stamp and agent are
    ''' Nothing.
    ''' </summary>
    Public Function MaxIgnoredDuration(conversationType As ConversationType,
                                       skill As GeneralDefinitions.Struct_Skill,
                                       language As GeneralDefinitions.Struct_Language,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(Nothing, Nothing, conversationType, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' Skill and language with an upper bound. The conversation type is Undefined because no
    ''' conversation-type argument is taken.
    ''' </summary>
    Public Function MaxIgnoredDuration(skill As GeneralDefinitions.Struct_Skill,
                                       language As GeneralDefinitions.Struct_Language,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)

    End Function

    ''' <summary>
    ''' Agent with an upper bound. For example, (agent, 30) passes lower 0 and upper 30 for that
    ''' agent.
    ''' </summary>
    Public Function MaxIgnoredDuration(agent As GeneralDefinitions.Struct_Agent,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Conversation type with an upper bound. The remaining filters take their defaults and lower
    ''' is 0.
    ''' </summary>
    Public Function MaxIgnoredDuration(conversationType As ConversationType,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Skill with an upper bound. The conversation type is Undefined, and the agent and language
    ''' are Nothing.
    ''' </summary>
    Public Function MaxIgnoredDuration(skill As GeneralDefinitions.Struct_Skill,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)

    End Function

    ''' <summary>
    ''' Language with an upper bound. Its position next to the Integer mirrors the skill overload
    ''' above.
    ''' </summary>
    Public Function MaxIgnoredDuration(language As GeneralDefinitions.Struct_Language,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)

    End Function

    ''' <summary>
    ''' Two Integers are read as lower then upper. MaxIgnoredDuration(10) passes the range 0 to 10,
    ''' but MaxIgnoredDuration(10, Integer.MaxValue) passes 10 to Integer.MaxValue.
    ''' </summary>
    Public Function MaxIgnoredDuration(lower As Integer,
                                       upper As Integer) As TimeSpan

        ' Both bounds go through exactly as given. Any relation between lower and upper is handled
        ' only by the seven-argument overload.
        Return MaxIgnoredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' From here on, every overload takes both bounds. The time-stamped ones come first and keep
    ''' the time stamp as their first parameter.
    ''' </summary>
    Public Function MaxIgnoredDuration(timeStamp As TimeStamp,
                                       lower As Integer,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Time stamp and agent with both bounds. The conversation type is Undefined, and skill and
    ''' language are Nothing.
    ''' </summary>
    Public Function MaxIgnoredDuration(timeStamp As TimeStamp,
                                       agent As GeneralDefinitions.Struct_Agent,
                                       lower As Integer,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Time stamp and conversation type with both bounds. Agent, skill and language are Nothing.
    ''' </summary>
    Public Function MaxIgnoredDuration(timeStamp As TimeStamp,
                                       conversationType As ConversationType,
                                       lower As Integer,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Time stamp and skill with both bounds. Skill keeps its fourth position in the call.
    ''' </summary>
    Public Function MaxIgnoredDuration(timeStamp As TimeStamp,
                                       skill As GeneralDefinitions.Struct_Skill,
                                       lower As Integer,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Time stamp and language with both bounds. Skill is passed as Nothing just before the
    ''' language.
    ''' </summary>
    Public Function MaxIgnoredDuration(timeStamp As TimeStamp,
                                       language As GeneralDefinitions.Struct_Language,
                                       lower As Integer,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' Time stamp, agent and conversation type with both bounds. Skill and language default to
    ''' Nothing.
    ''' </summary>
    Public Function MaxIgnoredDuration(timeStamp As TimeStamp,
                                       agent As GeneralDefinitions.Struct_Agent,
                                       conversationType As ConversationType,
                                       lower As Integer,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Time stamp, agent and skill with both bounds. Undefined is inserted for the missing
    ''' conversation type.
    ''' </summary>
    Public Function MaxIgnoredDuration(timeStamp As TimeStamp,
                                       agent As GeneralDefinitions.Struct_Agent,
                                       skill As GeneralDefinitions.Struct_Skill,
                                       lower As Integer,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Time stamp, agent, skill and language with both bounds. Only the conversation type is
    ''' defaulted.
    ''' </summary>
    Public Function MaxIgnoredDuration(timeStamp As TimeStamp,
                                       agent As GeneralDefinitions.Struct_Agent,
                                       skill As GeneralDefinitions.Struct_Skill,
                                       language As GeneralDefinitions.Struct_Language,
                                       lower As Integer,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' Time stamp, agent and language with both bounds. Skill is Nothing and the conversation type
    ''' is Undefined.
    ''' </summary>
    Public Function MaxIgnoredDuration(timeStamp As TimeStamp,
                                       agent As GeneralDefinitions.Struct_Agent,
                                       language As GeneralDefinitions.Struct_Language,
                                       lower As Integer,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' Time stamp, agent, conversation type and skill with both bounds. Only the language is
    ''' Nothing.
    ''' </summary>
    Public Function MaxIgnoredDuration(timeStamp As TimeStamp,
                                       agent As GeneralDefinitions.Struct_Agent,
                                       conversationType As ConversationType,
                                       skill As GeneralDefinitions.Struct_Skill,
                                       lower As Integer,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(timeStamp, agent, conversationType, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Same as the previous overload with the language passed on and the skill passed as Nothing.
    ''' </summary>
    Public Function MaxIgnoredDuration(timeStamp As TimeStamp,
                                       agent As GeneralDefinitions.Struct_Agent,
                                       conversationType As ConversationType,
                                       language As GeneralDefinitions.Struct_Language,
                                       lower As Integer,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(timeStamp, agent, conversationType, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' Time stamp, conversation type and skill with both bounds. Agent and language are Nothing.
    ''' </summary>
    Public Function MaxIgnoredDuration(timeStamp As TimeStamp,
                                       conversationType As ConversationType,
                                       skill As GeneralDefinitions.Struct_Skill,
                                       lower As Integer,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Time stamp with three filters and both bounds. Agent is the only slot defaulted.
    ''' </summary>
    Public Function MaxIgnoredDuration(timeStamp As TimeStamp,
                                       conversationType As ConversationType,
                                       skill As GeneralDefinitions.Struct_Skill,
                                       language As GeneralDefinitions.Struct_Language,
                                       lower As Integer,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(timeStamp, Nothing, conversationType, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' Time stamp, conversation type and language with both bounds. Agent and skill are Nothing.
    ''' </summary>
    Public Function MaxIgnoredDuration(timeStamp As TimeStamp,
                                       conversationType As ConversationType,
                                       language As GeneralDefinitions.Struct_Language,
                                       lower As Integer,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' Time stamp, skill and language with both bounds. The conversation type is Undefined and the
    ''' agent Nothing.
    ''' </summary>
    Public Function MaxIgnoredDuration(timeStamp As TimeStamp,
                                       skill As GeneralDefinitions.Struct_Skill,
                                       language As GeneralDefinitions.Struct_Language,
                                       lower As Integer,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' Overloads with both bounds but no time stamp start here. In each of them the time stamp slot
    ''' receives Nothing.
    ''' </summary>
    Public Function MaxIgnoredDuration(agent As GeneralDefinitions.Struct_Agent,
                                       conversationType As ConversationType,
                                       lower As Integer,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Agent and skill with both bounds. The conversation type is Undefined and the language
    ''' Nothing.
    ''' </summary>
    Public Function MaxIgnoredDuration(agent As GeneralDefinitions.Struct_Agent,
                                       skill As GeneralDefinitions.Struct_Skill,
                                       lower As Integer,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Agent and language with both bounds. Skill is Nothing.
    ''' </summary>
    Public Function MaxIgnoredDuration(agent As GeneralDefinitions.Struct_Agent,
                                       language As GeneralDefinitions.Struct_Language,
                                       lower As Integer,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' Agent, skill and language with both bounds. Only the conversation type is defaulted.
    ''' </summary>
    Public Function MaxIgnoredDuration(agent As GeneralDefinitions.Struct_Agent,
                                       skill As GeneralDefinitions.Struct_Skill,
                                       language As GeneralDefinitions.Struct_Language,
                                       lower As Integer,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' Agent, conversation type and skill with both bounds. The language becomes Nothing.
    ''' </summary>
    Public Function MaxIgnoredDuration(agent As GeneralDefinitions.Struct_Agent,
                                       conversationType As ConversationType,
                                       skill As GeneralDefinitions.Struct_Skill,
                                       lower As Integer,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(Nothing, agent, conversationType, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Agent, conversation type and language with both bounds. Skill becomes Nothing.
    ''' </summary>
    Public Function MaxIgnoredDuration(agent As GeneralDefinitions.Struct_Agent,
                                       conversationType As ConversationType,
                                       language As GeneralDefinitions.Struct_Language,
                                       lower As Integer,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(Nothing, agent, conversationType, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' All four filters and both bounds. Only the time stamp is Nothing, so this is the
    ''' seven-argument call without a time stamp.
    ''' </summary>
    Public Function MaxIgnoredDuration(agent As GeneralDefinitions.Struct_Agent,
                                       conversationType As ConversationType,
                                       skill As GeneralDefinitions.Struct_Skill,
                                       language As GeneralDefinitions.Struct_Language,
                                       lower As Integer,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(Nothing, agent, conversationType, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' Conversation type and skill with both bounds. Agent and language are Nothing.
    ''' </summary>
    Public Function MaxIgnoredDuration(conversationType As ConversationType,
                                       skill As GeneralDefinitions.Struct_Skill,
                                       lower As Integer,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Conversation type and language with both bounds. Agent and skill are Nothing.
    ''' </summary>
    Public Function MaxIgnoredDuration(conversationType As ConversationType,
                                       language As GeneralDefinitions.Struct_Language,
                                       lower As Integer,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(Nothing, Nothing, conversationType, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' Conversation type, skill and language with both bounds. Agent is Nothing.
    ''' </summary>
    Public Function MaxIgnoredDuration(conversationType As ConversationType,
                                       skill As GeneralDefinitions.Struct_Skill,
                                       language As GeneralDefinitions.Struct_Language,
                                       lower As Integer,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(Nothing, Nothing, conversationType, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' Skill and language with both bounds. The conversation type is Undefined.
    ''' </summary>
    Public Function MaxIgnoredDuration(skill As GeneralDefinitions.Struct_Skill,
                                       language As GeneralDefinitions.Struct_Language,
                                       lower As Integer,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' Agent with both bounds. For example, (agent, 5, 20) passes the range 5 to 20 for that agent.
    ''' </summary>
    Public Function MaxIgnoredDuration(agent As GeneralDefinitions.Struct_Agent,
                                       lower As Integer,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Conversation type with both bounds. The other filters take their defaults.
    ''' </summary>
    Public Function MaxIgnoredDuration(conversationType As ConversationType,
                                       lower As Integer,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Skill with both bounds. The conversation type is Undefined, and the agent and language are
    ''' Nothing.
    ''' </summary>
    Public Function MaxIgnoredDuration(skill As GeneralDefinitions.Struct_Skill,
                                       lower As Integer,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Language with both bounds. Every slot other than language, lower and upper is defaulted.
    ''' </summary>
    Public Function MaxIgnoredDuration(language As GeneralDefinitions.Struct_Language,
                                       lower As Integer,
                                       upper As Integer) As TimeSpan

        Return MaxIgnoredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

#End Region

#End Region

End Class
