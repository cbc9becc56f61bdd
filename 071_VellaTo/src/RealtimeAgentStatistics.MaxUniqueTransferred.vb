Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeAgentStatistics
    ''' <summary>
    ''' Anzahl Unique Transfers in einem Zeiposition
    ''' </summary>
    Public Function MaxUniqueTransferred(language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        ' Language is the only filter and the range is fixed at 0 to Integer.MaxValue. This call
        ' therefore forwards exactly what MaxUniqueTransferred(language, 0, Integer.MaxValue)
        ' forwards, and the two are interchangeable. It is the only MaxUniqueTransferred overload
        ' that takes no bound at all.
        Return MaxUniqueTransferred(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Takes no filter and only an upper bound, with lower fixed at 0. MaxUniqueTransferred(5)
    ''' sends the same seven arguments as MaxUniqueTransferred(0, 5), so both return the same value.
    ''' </summary>
    Public Function MaxUniqueTransferred(upper As Integer) As Integer
        Return MaxUniqueTransferred(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' The time stamp is the only filter. Agent, skill and language are forwarded as Nothing and
    ''' the conversation type as Undefined, with the bins running from 0 to upper.
    ''' </summary>
    Public Function MaxUniqueTransferred(timeStamp As TimeStamp,
                                            upper As Integer) As Integer
        Return MaxUniqueTransferred(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Adds an agent to the time stamp. With upper 10, the worker receives (timeStamp, agent,
    ''' Undefined, Nothing, Nothing, 0, 10).
    ''' </summary>
    Public Function MaxUniqueTransferred(timeStamp As TimeStamp,
                                            agent As VellaTo.GeneralDefinitions.Struct_Agent,
                                            upper As Integer) As Integer
        Return MaxUniqueTransferred(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' The caller's conversation type fills the third worker slot. Passing
    ''' ConversationType.Undefined here forwards the same arguments as the overload taking only a
    ''' time stamp and upper.
    ''' </summary>
    Public Function MaxUniqueTransferred(timeStamp As TimeStamp,
                                            conversationType As ConversationType,
                                            upper As Integer) As Integer
        Return MaxUniqueTransferred(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Skill goes into the fourth worker slot, after the Undefined conversation type. This overload
    ''' and the language variant below have the same shape, so the compiler picks between them by
    ''' the Struct_Skill or Struct_Language argument type.
    ''' </summary>
    Public Function MaxUniqueTransferred(timeStamp As TimeStamp,
                                            skill As VellaTo.GeneralDefinitions.Struct_Skill,
                                            upper As Integer) As Integer
        Return MaxUniqueTransferred(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Language is forwarded into the fifth slot, and the skill slot before it stays Nothing.
    ''' </summary>
    Public Function MaxUniqueTransferred(timeStamp As TimeStamp,
                                            language As VellaTo.GeneralDefinitions.Struct_Language,
                                            upper As Integer) As Integer
        Return MaxUniqueTransferred(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Agent and conversation type are combined with the time stamp. Skill and language go in as
    ''' Nothing and the lower bound as 0.
    ''' </summary>
    Public Function MaxUniqueTransferred(timeStamp As TimeStamp,
                                            agent As VellaTo.GeneralDefinitions.Struct_Agent,
                                            conversationType As ConversationType,
                                            upper As Integer) As Integer
        Return MaxUniqueTransferred(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Agent and skill are combined with the time stamp. The conversation type slot between them in
    ''' the worker's argument order is filled with Undefined.
    ''' </summary>
    Public Function MaxUniqueTransferred(timeStamp As TimeStamp,
                                            agent As VellaTo.GeneralDefinitions.Struct_Agent,
                                            skill As VellaTo.GeneralDefinitions.Struct_Skill,
                                            upper As Integer) As Integer
        Return MaxUniqueTransferred(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' The parameters follow the worker's order of agent, skill and language. Only the conversation
    ''' type is left out, and it is forwarded as Undefined.
    ''' </summary>
    Public Function MaxUniqueTransferred(timeStamp As TimeStamp,
                                            agent As VellaTo.GeneralDefinitions.Struct_Agent,
                                            skill As VellaTo.GeneralDefinitions.Struct_Skill,
                                            language As VellaTo.GeneralDefinitions.Struct_Language,
                                            upper As Integer) As Integer
        Return MaxUniqueTransferred(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Agent and language with the time stamp. Skill is passed as Nothing and the conversation type
    ''' as Undefined.
    ''' </summary>
    Public Function MaxUniqueTransferred(timeStamp As TimeStamp,
                                            agent As VellaTo.GeneralDefinitions.Struct_Agent,
                                            language As VellaTo.GeneralDefinitions.Struct_Language,
                                            upper As Integer) As Integer
        Return MaxUniqueTransferred(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Supplies every filter except language, which goes in as Nothing, with lower 0.
    ''' </summary>
    Public Function MaxUniqueTransferred(timeStamp As TimeStamp,
                                            agent As VellaTo.GeneralDefinitions.Struct_Agent,
                                            conversationType As ConversationType,
                                            skill As VellaTo.GeneralDefinitions.Struct_Skill,
                                            upper As Integer) As Integer
        Return MaxUniqueTransferred(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Supplies every filter except skill, which is forwarded as Nothing in the fourth slot.
    ''' </summary>
    Public Function MaxUniqueTransferred(timeStamp As TimeStamp,
                                            agent As VellaTo.GeneralDefinitions.Struct_Agent,
                                            conversationType As ConversationType,
                                            language As VellaTo.GeneralDefinitions.Struct_Language,
                                            upper As Integer) As Integer
        Return MaxUniqueTransferred(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, conversation type and skill without an agent. The agent is forwarded as Nothing
    ''' in the second slot.
    ''' </summary>
    Public Function MaxUniqueTransferred(timeStamp As TimeStamp,
                                            conversationType As ConversationType,
                                            skill As VellaTo.GeneralDefinitions.Struct_Skill,
                                            upper As Integer) As Integer
        Return MaxUniqueTransferred(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Every filter but the agent. This is the widest time-stamp overload that leaves out one
    ''' value, and only the upper bound comes from the caller.
    ''' </summary>
    Public Function MaxUniqueTransferred(timeStamp As TimeStamp,
                                            conversationType As ConversationType,
                                            skill As VellaTo.GeneralDefinitions.Struct_Skill,
                                            language As VellaTo.GeneralDefinitions.Struct_Language,
                                            upper As Integer) As Integer
        Return MaxUniqueTransferred(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, conversation type and language. Agent and skill go in as Nothing.
    ''' </summary>
    Public Function MaxUniqueTransferred(timeStamp As TimeStamp,
                                            conversationType As ConversationType,
                                            language As VellaTo.GeneralDefinitions.Struct_Language,
                                            upper As Integer) As Integer
        Return MaxUniqueTransferred(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Time stamp, skill and language, with the conversation type Undefined and no agent.
    ''' </summary>
    Public Function MaxUniqueTransferred(timeStamp As TimeStamp,
                                            skill As VellaTo.GeneralDefinitions.Struct_Skill,
                                            language As VellaTo.GeneralDefinitions.Struct_Language,
                                            upper As Integer) As Integer
        Return MaxUniqueTransferred(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' The upper-only overloads from here down to the language-only one leave out the time stamp,
    ''' forwarding Nothing in the first slot. This one keeps agent and conversation type.
    ''' </summary>
    Public Function MaxUniqueTransferred(agent As VellaTo.GeneralDefinitions.Struct_Agent,
                                        conversationType As ConversationType,
                                        upper As Integer) As Integer
        Return MaxUniqueTransferred(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Agent and skill without a time stamp. The worker receives (Nothing, agent, Undefined, skill,
    ''' Nothing, 0, upper).
    ''' </summary>
    Public Function MaxUniqueTransferred(agent As VellaTo.GeneralDefinitions.Struct_Agent,
                                        skill As VellaTo.GeneralDefinitions.Struct_Skill,
                                        upper As Integer) As Integer
        Return MaxUniqueTransferred(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Agent and language. Both skill and time stamp are forwarded as Nothing.
    ''' </summary>
    Public Function MaxUniqueTransferred(agent As VellaTo.GeneralDefinitions.Struct_Agent,
                                        language As VellaTo.GeneralDefinitions.Struct_Language,
                                        upper As Integer) As Integer
        Return MaxUniqueTransferred(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Agent, skill and language. The conversation type is forwarded as Undefined between agent and
    ''' skill.
    ''' </summary>
    Public Function MaxUniqueTransferred(agent As VellaTo.GeneralDefinitions.Struct_Agent,
                                        skill As VellaTo.GeneralDefinitions.Struct_Skill,
                                        language As VellaTo.GeneralDefinitions.Struct_Language,
                                        upper As Integer) As Integer
        Return MaxUniqueTransferred(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Agent, conversation type and skill, with language and time stamp as Nothing.
    ''' </summary>
    Public Function MaxUniqueTransferred(agent As VellaTo.GeneralDefinitions.Struct_Agent,
                                        conversationType As ConversationType,
                                        skill As VellaTo.GeneralDefinitions.Struct_Skill,
                                        upper As Integer) As Integer
        Return MaxUniqueTransferred(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Agent, conversation type and language. Skill is the Nothing slot here.
    ''' </summary>
    Public Function MaxUniqueTransferred(agent As VellaTo.GeneralDefinitions.Struct_Agent,
                                        conversationType As ConversationType,
                                        language As VellaTo.GeneralDefinitions.Struct_Language,
                                        upper As Integer) As Integer
        Return MaxUniqueTransferred(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Every filter except the time stamp is supplied, and lower stays 0.
    ''' </summary>
    Public Function MaxUniqueTransferred(agent As VellaTo.GeneralDefinitions.Struct_Agent,
                                        conversationType As ConversationType,
                                        skill As VellaTo.GeneralDefinitions.Struct_Skill,
                                        language As VellaTo.GeneralDefinitions.Struct_Language,
                                        upper As Integer) As Integer
        Return MaxUniqueTransferred(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Conversation type and skill. Agent, language and time stamp are all forwarded as Nothing.
    ''' </summary>
    Public Function MaxUniqueTransferred(conversationType As ConversationType,
                                        skill As VellaTo.GeneralDefinitions.Struct_Skill,
                                        upper As Integer) As Integer
        Return MaxUniqueTransferred(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Conversation type and language, with the agent and skill slots Nothing.
    ''' </summary>
    Public Function MaxUniqueTransferred(conversationType As ConversationType,
                                        language As VellaTo.GeneralDefinitions.Struct_Language,
                                        upper As Integer) As Integer
        Return MaxUniqueTransferred(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Conversation type, skill and language without an agent or time stamp.
    ''' </summary>
    Public Function MaxUniqueTransferred(conversationType As ConversationType,
                                        skill As VellaTo.GeneralDefinitions.Struct_Skill,
                                        language As VellaTo.GeneralDefinitions.Struct_Language,
                                        upper As Integer) As Integer
        Return MaxUniqueTransferred(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Skill and language only. The conversation type is Undefined, since no value for it is taken.
    ''' </summary>
    Public Function MaxUniqueTransferred(skill As VellaTo.GeneralDefinitions.Struct_Skill,
                                        language As VellaTo.GeneralDefinitions.Struct_Language,
                                        upper As Integer) As Integer
        Return MaxUniqueTransferred(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' A single agent filter with an upper bound. Every other slot takes its default, and lower is
    ''' 0.
    ''' </summary>
    Public Function MaxUniqueTransferred(agent As VellaTo.GeneralDefinitions.Struct_Agent,
                                            upper As Integer) As Integer
        Return MaxUniqueTransferred(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' A single conversation type with an upper bound. Passing ConversationType.Undefined here
    ''' forwards the same arguments as MaxUniqueTransferred(upper).
    ''' </summary>
    Public Function MaxUniqueTransferred(conversationType As ConversationType,
                                            upper As Integer) As Integer
        Return MaxUniqueTransferred(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' A single skill with an upper bound. The conversation type is forwarded as Undefined.
    ''' </summary>
    Public Function MaxUniqueTransferred(skill As VellaTo.GeneralDefinitions.Struct_Skill,
                                                     upper As Integer) As Integer
        Return MaxUniqueTransferred(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' A single language with an upper bound. With upper Integer.MaxValue it forwards the same
    ''' arguments as the language-only overload at the top of the file.
    ''' </summary>
    Public Function MaxUniqueTransferred(language As VellaTo.GeneralDefinitions.Struct_Language,
                                           upper As Integer) As Integer
        Return MaxUniqueTransferred(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' From here on, the overloads repeat the filter combinations above but let the caller set
    ''' lower as well. This one takes no filter at all, so only the bin range reaches the worker and
    ''' the key.
    ''' </summary>
    Public Function MaxUniqueTransferred(lower As Integer,
                                         upper As Integer) As Integer
        Return MaxUniqueTransferred(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Same as the overload taking a time stamp and upper, except that the first bin comes from the
    ''' caller. With lower 0, the two calls forward identical arguments.
    ''' </summary>
    Public Function MaxUniqueTransferred(timeStamp As TimeStamp,
                                           lower As Integer,
                                           upper As Integer) As Integer
        Return MaxUniqueTransferred(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' With lower 2 and upper 5, the worker puts 2 and 5 into the key and passes them to each
    ''' entry's histogram MaxUniqueTransferred, alongside the time stamp and agent.
    ''' </summary>
    Public Function MaxUniqueTransferred(timeStamp As TimeStamp,
                                            agent As VellaTo.GeneralDefinitions.Struct_Agent,
                                            lower As Integer,
                                            upper As Integer) As Integer
        Return MaxUniqueTransferred(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp and conversation type with an explicit range. Skill, language and agent go in as
    ''' Nothing.
    ''' </summary>
    Public Function MaxUniqueTransferred(timeStamp As TimeStamp,
                                            conversationType As ConversationType,
                                            lower As Integer,
                                            upper As Integer) As Integer
        Return MaxUniqueTransferred(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp and skill with both bounds. The conversation type is Undefined.
    ''' </summary>
    Public Function MaxUniqueTransferred(timeStamp As TimeStamp,
                                            skill As VellaTo.GeneralDefinitions.Struct_Skill,
                                            lower As Integer,
                                            upper As Integer) As Integer
        Return MaxUniqueTransferred(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp and language with both bounds. The skill slot stays Nothing.
    ''' </summary>
    Public Function MaxUniqueTransferred(timeStamp As TimeStamp,
                                            language As VellaTo.GeneralDefinitions.Struct_Language,
                                            lower As Integer,
                                            upper As Integer) As Integer
        Return MaxUniqueTransferred(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp, agent and conversation type with a range. Skill and language are Nothing.
    ''' </summary>
    Public Function MaxUniqueTransferred(timeStamp As TimeStamp,
                                            agent As VellaTo.GeneralDefinitions.Struct_Agent,
                                            conversationType As ConversationType,
                                            lower As Integer,
                                            upper As Integer) As Integer
        Return MaxUniqueTransferred(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp, agent and skill with a range. The conversation type is forwarded as Undefined.
    ''' </summary>
    Public Function MaxUniqueTransferred(timeStamp As TimeStamp,
                                            agent As VellaTo.GeneralDefinitions.Struct_Agent,
                                            skill As VellaTo.GeneralDefinitions.Struct_Skill,
                                            lower As Integer,
                                            upper As Integer) As Integer
        Return MaxUniqueTransferred(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Every filter except the conversation type, plus both bounds. Only the Undefined slot is
    ''' filled in by this overload.
    ''' </summary>
    Public Function MaxUniqueTransferred(timeStamp As TimeStamp,
                                            agent As VellaTo.GeneralDefinitions.Struct_Agent,
                                            skill As VellaTo.GeneralDefinitions.Struct_Skill,
                                            language As VellaTo.GeneralDefinitions.Struct_Language,
                                            lower As Integer,
                                            upper As Integer) As Integer
        Return MaxUniqueTransferred(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp, agent and language with a range. Skill is forwarded as Nothing.
    ''' </summary>
    Public Function MaxUniqueTransferred(timeStamp As TimeStamp,
                                            agent As VellaTo.GeneralDefinitions.Struct_Agent,
                                            language As VellaTo.GeneralDefinitions.Struct_Language,
                                            lower As Integer,
                                            upper As Integer) As Integer
        Return MaxUniqueTransferred(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' All filters except language, together with lower and upper.
    ''' </summary>
    Public Function MaxUniqueTransferred(timeStamp As TimeStamp,
                                            agent As VellaTo.GeneralDefinitions.Struct_Agent,
                                            conversationType As ConversationType,
                                            skill As VellaTo.GeneralDefinitions.Struct_Skill,
                                            lower As Integer,
                                            upper As Integer) As Integer
        Return MaxUniqueTransferred(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' All filters except skill, together with lower and upper.
    ''' </summary>
    Public Function MaxUniqueTransferred(timeStamp As TimeStamp,
                                            agent As VellaTo.GeneralDefinitions.Struct_Agent,
                                            conversationType As ConversationType,
                                            language As VellaTo.GeneralDefinitions.Struct_Language,
                                            lower As Integer,
                                            upper As Integer) As Integer
        Return MaxUniqueTransferred(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp, conversation type and skill with a range. The agent is Nothing.
    ''' </summary>
    Public Function MaxUniqueTransferred(timeStamp As TimeStamp,
                                            conversationType As ConversationType,
                                            skill As VellaTo.GeneralDefinitions.Struct_Skill,
                                            lower As Integer,
                                            upper As Integer) As Integer
        Return MaxUniqueTransferred(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Every filter but the agent, with both bounds taken from the caller.
    ''' </summary>
    Public Function MaxUniqueTransferred(timeStamp As TimeStamp,
                                            conversationType As ConversationType,
                                            skill As VellaTo.GeneralDefinitions.Struct_Skill,
                                            language As VellaTo.GeneralDefinitions.Struct_Language,
                                            lower As Integer,
                                            upper As Integer) As Integer
        Return MaxUniqueTransferred(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp, conversation type and language with a range. Agent and skill go in as Nothing.
    ''' </summary>
    Public Function MaxUniqueTransferred(timeStamp As TimeStamp,
                                            conversationType As ConversationType,
                                            language As VellaTo.GeneralDefinitions.Struct_Language,
                                            lower As Integer,
                                            upper As Integer) As Integer
        Return MaxUniqueTransferred(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp, skill and language with a range. The conversation type is Undefined.
    ''' </summary>
    Public Function MaxUniqueTransferred(timeStamp As TimeStamp,
                                            skill As VellaTo.GeneralDefinitions.Struct_Skill,
                                            language As VellaTo.GeneralDefinitions.Struct_Language,
                                            lower As Integer,
                                            upper As Integer) As Integer
        Return MaxUniqueTransferred(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Without a time stamp, from here to the language-only range overload. This one keeps agent
    ''' and conversation type.
    ''' </summary>
    Public Function MaxUniqueTransferred(agent As VellaTo.GeneralDefinitions.Struct_Agent,
                                        conversationType As ConversationType,
                                        lower As Integer,
                                        upper As Integer) As Integer
        Return MaxUniqueTransferred(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Agent and skill with a range. The worker receives (Nothing, agent, Undefined, skill,
    ''' Nothing, lower, upper).
    ''' </summary>
    Public Function MaxUniqueTransferred(agent As VellaTo.GeneralDefinitions.Struct_Agent,
                                        skill As VellaTo.GeneralDefinitions.Struct_Skill,
                                        lower As Integer,
                                        upper As Integer) As Integer
        Return MaxUniqueTransferred(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Agent and language with a range. Skill and time stamp are forwarded as Nothing.
    ''' </summary>
    Public Function MaxUniqueTransferred(agent As VellaTo.GeneralDefinitions.Struct_Agent,
                                        language As VellaTo.GeneralDefinitions.Struct_Language,
                                        lower As Integer,
                                        upper As Integer) As Integer
        Return MaxUniqueTransferred(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Agent, skill and language with a range, with the conversation type Undefined.
    ''' </summary>
    Public Function MaxUniqueTransferred(agent As VellaTo.GeneralDefinitions.Struct_Agent,
                                        skill As VellaTo.GeneralDefinitions.Struct_Skill,
                                        language As VellaTo.GeneralDefinitions.Struct_Language,
                                        lower As Integer,
                                        upper As Integer) As Integer
        Return MaxUniqueTransferred(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Agent, conversation type and skill with a range. Language is Nothing.
    ''' </summary>
    Public Function MaxUniqueTransferred(agent As VellaTo.GeneralDefinitions.Struct_Agent,
                                        conversationType As ConversationType,
                                        skill As VellaTo.GeneralDefinitions.Struct_Skill,
                                        lower As Integer,
                                        upper As Integer) As Integer
        Return MaxUniqueTransferred(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Agent, conversation type and language with a range. Skill is Nothing.
    ''' </summary>
    Public Function MaxUniqueTransferred(agent As VellaTo.GeneralDefinitions.Struct_Agent,
                                        conversationType As ConversationType,
                                        language As VellaTo.GeneralDefinitions.Struct_Language,
                                        lower As Integer,
                                        upper As Integer) As Integer
        Return MaxUniqueTransferred(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' All filters except the time stamp, plus both bounds. It differs from the worker only in the
    ''' Nothing passed as the first argument.
    ''' </summary>
    Public Function MaxUniqueTransferred(agent As VellaTo.GeneralDefinitions.Struct_Agent,
                                        conversationType As ConversationType,
                                        skill As VellaTo.GeneralDefinitions.Struct_Skill,
                                        language As VellaTo.GeneralDefinitions.Struct_Language,
                                        lower As Integer,
                                        upper As Integer) As Integer
        Return MaxUniqueTransferred(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Conversation type and skill with a range, without an agent.
    ''' </summary>
    Public Function MaxUniqueTransferred(conversationType As ConversationType,
                                        skill As VellaTo.GeneralDefinitions.Struct_Skill,
                                        lower As Integer,
                                        upper As Integer) As Integer
        Return MaxUniqueTransferred(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Conversation type and language with a range. Agent and skill are Nothing.
    ''' </summary>
    Public Function MaxUniqueTransferred(conversationType As ConversationType,
                                        language As VellaTo.GeneralDefinitions.Struct_Language,
                                        lower As Integer,
                                        upper As Integer) As Integer
        Return MaxUniqueTransferred(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Conversation type, skill and language with a range.
    ''' </summary>
    Public Function MaxUniqueTransferred(conversationType As ConversationType,
                                        skill As VellaTo.GeneralDefinitions.Struct_Skill,
                                        language As VellaTo.GeneralDefinitions.Struct_Language,
                                        lower As Integer,
                                        upper As Integer) As Integer
        Return MaxUniqueTransferred(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Skill and language with a range. The conversation type is forwarded as Undefined.
    ''' </summary>
    Public Function MaxUniqueTransferred(skill As VellaTo.GeneralDefinitions.Struct_Skill,
                                        language As VellaTo.GeneralDefinitions.Struct_Language,
                                        lower As Integer,
                                        upper As Integer) As Integer
        Return MaxUniqueTransferred(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' A single agent with both bounds. With lower 0, it forwards the same arguments as the
    ''' agent-and-upper overload.
    ''' </summary>
    Public Function MaxUniqueTransferred(agent As VellaTo.GeneralDefinitions.Struct_Agent,
                                            lower As Integer,
                                            upper As Integer) As Integer
        Return MaxUniqueTransferred(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' A single conversation type with both bounds.
    ''' </summary>
    Public Function MaxUniqueTransferred(conversationType As ConversationType,
                                            lower As Integer,
                                            upper As Integer) As Integer
        Return MaxUniqueTransferred(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' A single skill with both bounds.
    ''' </summary>
    Public Function MaxUniqueTransferred(skill As VellaTo.GeneralDefinitions.Struct_Skill,
                                         lower As Integer,
                                         upper As Integer) As Integer
        Return MaxUniqueTransferred(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' A single language with both bounds. With 0 and Integer.MaxValue, it matches the
    ''' language-only overload at the top.
    ''' </summary>
    Public Function MaxUniqueTransferred(language As VellaTo.GeneralDefinitions.Struct_Language,
                                           lower As Integer,
                                           upper As Integer) As Integer
        Return MaxUniqueTransferred(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Does the work for every MaxUniqueTransferred overload in this file: a dictionary lookup by
    ''' key and, on a miss, a scan of the entries from getConversationResultData followed by a
    ''' store. It returns 0 when no entries come back. Inside the body, the name ConversationType
    ''' refers to this parameter.
    ''' </summary>
    Public Function MaxUniqueTransferred(timeStamp As TimeStamp,
                                         agent As VellaTo.GeneralDefinitions.Struct_Agent,
                                         ConversationType As ConversationType,
                                         skill As VellaTo.GeneralDefinitions.Struct_Skill,
                                         language As VellaTo.GeneralDefinitions.Struct_Language,
                                         lower As Integer,
                                         upper As Integer) As Integer
        ' Starts at 0. TryGetValue overwrites it on a hit, and on a miss one of the two branches
        ' below sets it.
        Dim result As Integer
        ' All seven arguments, lower and upper included, go into the key. Whether two calls reach
        ' the same stored value therefore depends on how RealtimeAgentConversationStatisticsKey
        ' compares keys built from those values.
        Dim key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
        ' A hit returns a value stored by an earlier miss without reading any entries. The value
        ' reflects the data as it was when that value was computed.
        If MaxUniqueTransferredResults.TryGetValue(key, result) Then
            Return result
        End If
        ' getConversationResultData receives the whole key, range included, and returns key-entry
        ' pairs whose entries are scanned below.
        Dim data As IEnumerable(Of KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry)) = getConversationResultData(key)
        ' Enumerable.Max throws InvalidOperationException on an empty Integer sequence, so this
        ' count check sends an empty selection to the 0 branch instead.
        If data.Count > 0 Then
            ' The result is the highest unique transferred count among the returned entries; for entries with
            ' 2, 5 and 3 it is 5. lower and upper select the histogram bins of each entry and are also
            ' part of key.
            result = data.Max(Function(x) x.Value.ConversationHistogram.MaxUniqueTransferred(lower, upper))
        Else
            ' No entries gives 0. This 0 is stored like any other result, so a later call with an
            ' equal key gets 0 from the dictionary without reading data again.
            result = 0
        End If
        ' The update delegate ignores the stored value and returns this call's result. If two callers
        ' miss the cache for the same key at the same time, both read the data and the later write
        ' wins. Each caller still returns its own computed result, which can differ from what the
        ' dictionary holds afterwards if the data changed between the two reads.
        MaxUniqueTransferredResults.AddOrUpdate(key, result, Function(existingKey As RealtimeAgentConversationStatisticsKey, oldResult As Integer) result)
        ' Returns the local result rather than reading the dictionary back. A concurrent write for
        ' the same key therefore cannot change what this caller receives.
        Return result
    End Function
    ''' <summary>
    ''' No filter and no bound. None of the MinUniqueTransferred overloads in this file take a
    ''' range; each passes 0 and Integer.MaxValue. Every one except this parameterless form requires
    ''' a time stamp.
    ''' </summary>
    Public Function MinUniqueTransferred() As Integer
        Return MinUniqueTransferred(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Only the time stamp is given. Agent, skill and language go in as Nothing and the
    ''' conversation type as Undefined.
    ''' </summary>
    Public Function MinUniqueTransferred(timeStamp As TimeStamp) As Integer
        Return MinUniqueTransferred(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and agent. The remaining slots get the same defaults as in the
    ''' MaxUniqueTransferred overloads.
    ''' </summary>
    Public Function MinUniqueTransferred(timeStamp As TimeStamp, agent As VellaTo.GeneralDefinitions.Struct_Agent) As Integer
        Return MinUniqueTransferred(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp and conversation type. Passing ConversationType.Undefined forwards the same
    ''' arguments as the time-stamp-only overload.
    ''' </summary>
    Public Function MinUniqueTransferred(timeStamp As TimeStamp, conversationType As ConversationType) As Integer
        Return MinUniqueTransferred(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp and skill. The conversation type slot before skill is Undefined.
    ''' </summary>
    Public Function MinUniqueTransferred(timeStamp As TimeStamp, skill As VellaTo.GeneralDefinitions.Struct_Skill) As Integer
        Return MinUniqueTransferred(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp and language, with skill Nothing.
    ''' </summary>
    Public Function MinUniqueTransferred(timeStamp As TimeStamp, language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return MinUniqueTransferred(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, agent and conversation type, with skill and language Nothing.
    ''' </summary>
    Public Function MinUniqueTransferred(timeStamp As TimeStamp, agent As VellaTo.GeneralDefinitions.Struct_Agent, conversationType As ConversationType) As Integer
        Return MinUniqueTransferred(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, agent and skill, with the conversation type Undefined.
    ''' </summary>
    Public Function MinUniqueTransferred(timeStamp As TimeStamp, agent As VellaTo.GeneralDefinitions.Struct_Agent, skill As VellaTo.GeneralDefinitions.Struct_Skill) As Integer
        Return MinUniqueTransferred(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, agent, skill and language. Only the conversation type is defaulted.
    ''' </summary>
    Public Function MinUniqueTransferred(timeStamp As TimeStamp, agent As VellaTo.GeneralDefinitions.Struct_Agent, skill As VellaTo.GeneralDefinitions.Struct_Skill, language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return MinUniqueTransferred(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, agent and language, with skill Nothing.
    ''' </summary>
    Public Function MinUniqueTransferred(timeStamp As TimeStamp, agent As VellaTo.GeneralDefinitions.Struct_Agent, language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return MinUniqueTransferred(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp, agent, conversation type and skill. Language is the only filter forwarded as
    ''' Nothing.
    ''' </summary>
    Public Function MinUniqueTransferred(timeStamp As TimeStamp, agent As VellaTo.GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As VellaTo.GeneralDefinitions.Struct_Skill) As Integer
        Return MinUniqueTransferred(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

End Class
