Imports ProtoBuf
Imports wellevex.dataflow
Imports System.Data.Linq
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeAgentStatistics

#Region "Maximum Calls / TimeStamp"

    ''' <summary>
    ''' Returns the maximum number of presented contacts to the given agent for the given point in time.
    ''' </summary>
    ''' <param name="timeStamp">The point in time.</param>
    ''' <param name="agent">The agent.</param>
    ''' <returns>The maximum number of presented contacts to the given agent for the given point in time.</returns>

    Public Function MaxPresented(ByVal timeStamp As TimeStamp, _
                                 ByVal agent As Struct_Agent) As Integer
        ' Every argument here is positional in the order timeStamp, agent, conversationType,
        ' skill, language, lower, upper. Nothing converts to any type, so a Nothing shifted into
        ' the wrong slot still compiles; keep this order when editing any overload in this class.
        ' This sends the same arguments as MaxPresented(timeStamp, agent, Integer.MaxValue), so
        ' both return the same value.
        Return MaxPresented(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the maximum number of presented contacts of the given conversation type.
    ''' </summary>
    ''' <param name="timeStamp">The point in time.</param>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <returns>The maximum number of presented contacts of the given conversation type for the given point in time.</returns>

    Public Function MaxPresented(ByVal timeStamp As TimeStamp, _
                                 ByVal conversationType As ConversationType) As Integer
        ' Agent, skill and language go as Nothing and the range as 0 to Integer.MaxValue. This is
        ' the same as MaxPresented(timeStamp, conversationType, 0, Integer.MaxValue).
        Return MaxPresented(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the maximum number of presented contacts for the given skill.
    ''' </summary>
    ''' <param name="timeStamp">The point in time.</param>
    ''' <param name="skill">The skill.</param>
    ''' <returns>The maximum number of presented contacts for the given skill and time.</returns>

    Public Function MaxPresented(ByVal timeStamp As TimeStamp, _
                                 ByVal skill As Struct_Skill) As Integer
        ' ConversationType.Undefined is the value sent whenever no conversation type is given.
        ' Passing Undefined explicitly to a conversation-type overload therefore gives the same
        ' result as leaving it out. This call matches MaxPresented(timeStamp, skill,
        ' Integer.MaxValue).
        Return MaxPresented(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the maximum number of presented contacts for the given language.
    ''' </summary>
    ''' <param name="timeStamp">The point in time.</param>
    ''' <param name="language">The language.</param>
    ''' <returns>The maximum number of presented contacts for the given language and time.</returns>

    Public Function MaxPresented(ByVal timeStamp As TimeStamp, _
                                 ByVal language As Struct_Language) As Integer
        ' This sends the same arguments as MaxPresented(timeStamp, language, 0, Integer.MaxValue).
        Return MaxPresented(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts to the given agent for the given conversation type.
    ''' </summary>
    ''' <param name="timeStamp">The point in time.</param>
    ''' <param name="agent">The agent.</param> 
    ''' <param name="conversationType">The conversation type.</param>
    ''' <returns>The maximum number of presented contacts for the given time, agent and conversation type.</returns> 

    Public Function MaxPresented(ByVal timeStamp As TimeStamp, _
                                 ByVal agent As Struct_Agent, _
                                 ByVal conversationType As ConversationType) As Integer
        ' Skill and language are left as Nothing. This is the same as MaxPresented(timeStamp,
        ' agent, conversationType, Integer.MaxValue).
        Return MaxPresented(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts to the given agent for the given skill.
    ''' </summary>
    ''' <param name="timeStamp">The time stamp for the request.</param>
    ''' <param name="agent">The agent.</param>
    ''' <param name="skill">The skill.</param>
    ''' <returns>The maximum number of presented contacts for the given time, agent and skill.</returns> 

    Public Function MaxPresented(ByVal timeStamp As TimeStamp, _
                                 ByVal agent As Struct_Agent, _
                                 ByVal skill As Struct_Skill) As Integer
        ' Conversation type goes as Undefined and language as Nothing. This is the same as
        ' MaxPresented(timeStamp, agent, skill, 0, Integer.MaxValue).
        Return MaxPresented(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts to the given agent for the given skill and language.
    ''' </summary>
    ''' <param name="timeStamp">The point in time.</param>
    ''' <param name="agent">The agent.</param>
    ''' <param name="skill">The skill.</param>
    ''' <param name="language">The language.</param>
    ''' <returns>The maximum number of presented contacts for the given time, agent, skill and language.</returns> 

    Public Function MaxPresented(ByVal timeStamp As TimeStamp, _
                                 ByVal agent As Struct_Agent, _
                                 ByVal skill As Struct_Skill, _
                                 ByVal language As Struct_Language) As Integer
        ' Only the conversation type is left open. This call matches MaxPresented(timeStamp,
        ' agent, skill, language, Integer.MaxValue).
        Return MaxPresented(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts to the given agent for the given language.
    ''' </summary>
    ''' <param name="timeStamp">The point in time.</param>
    ''' <param name="agent">The agent.</param>
    ''' <param name="language">The language.</param>
    ''' <returns>The maximum number of presented contacts for the given time, agent and language.</returns> 

    Public Function MaxPresented(ByVal timeStamp As TimeStamp, _
                                 ByVal agent As Struct_Agent, _
                                 ByVal language As Struct_Language) As Integer
        ' Nothing in the fourth slot keeps language in the fifth, where the full method expects
        ' it. This is the same as MaxPresented(timeStamp, agent, language, Integer.MaxValue).
        Return MaxPresented(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts to the given agent for the given conversation type and skill.
    ''' </summary>
    ''' <param name="timeStamp">The point in time.</param>
    ''' <param name="agent">The agent.</param> 
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="skill">The skill.</param>
    ''' <returns>The maximum number of presented contacts for the given time, skill, agent and conversation type.</returns> 

    Public Function MaxPresented(ByVal timeStamp As TimeStamp, _
                                 ByVal agent As Struct_Agent, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal skill As Struct_Skill) As Integer
        ' Language stays Nothing. This is the same as MaxPresented(timeStamp, agent,
        ' conversationType, skill, Integer.MaxValue).
        Return MaxPresented(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts to the given agent for the given conversation type and language.
    ''' </summary>
    ''' <param name="timeStamp">The point in time.</param>
    ''' <param name="agent">The agent.</param> 
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="language">The language.</param>
    ''' <returns>The maximum number of presented contacts for the given time, agent, language and conversation type.</returns> 

    Public Function MaxPresented(ByVal timeStamp As TimeStamp, _
                                 ByVal agent As Struct_Agent, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal language As Struct_Language) As Integer
        ' This is the same as MaxPresented(timeStamp, agent, conversationType, language, 0,
        ' Integer.MaxValue).
        Return MaxPresented(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts for the given conversation type and skill.
    ''' </summary>
    ''' <param name="timeStamp">The point in time.</param>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="skill">The skill.</param>
    ''' <returns>The maximum number of presented contacts for the given time, skill and conversation type.</returns> 

    Public Function MaxPresented(ByVal timeStamp As TimeStamp, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal skill As Struct_Skill) As Integer
        ' Agent and language go as Nothing. This matches MaxPresented(timeStamp, conversationType,
        ' skill, Integer.MaxValue).
        Return MaxPresented(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts for the given conversation type, skill and language.
    ''' </summary>
    ''' <param name="timeStamp">The point in time.</param>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="skill">The skill.</param>
    ''' <param name="language">The language.</param>
    ''' <returns>The maximum number of presented contacts for the given time, conversation type, skill and language.</returns> 

    Public Function MaxPresented(ByVal timeStamp As TimeStamp, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal skill As Struct_Skill, _
                                 ByVal language As Struct_Language) As Integer
        ' This is the same as MaxPresented(timeStamp, conversationType, skill, language, 0,
        ' Integer.MaxValue).
        Return MaxPresented(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts for the given conversation type and language.
    ''' </summary>
    ''' <param name="timeStamp">The point in time.</param>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="language">The language.</param>
    ''' <returns>The maximum number of presented contacts for the given time, conversation type and language.</returns> 

    Public Function MaxPresented(ByVal timeStamp As TimeStamp, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal language As Struct_Language) As Integer
        ' This is the same as MaxPresented(timeStamp, conversationType, language,
        ' Integer.MaxValue).
        Return MaxPresented(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts for the given skill and language.
    ''' </summary>
    ''' <param name="timeStamp">The point in time.</param>
    ''' <param name="skill">The skill.</param>
    ''' <param name="language">The language.</param>
    ''' <returns>The maximum number of presented contacts for the given time, skill and language.</returns> 

    Public Function MaxPresented(ByVal timeStamp As TimeStamp, _
                                 ByVal skill As Struct_Skill, _
                                 ByVal language As Struct_Language) As Integer
        ' This is the same as MaxPresented(timeStamp, skill, language, 0, Integer.MaxValue).
        Return MaxPresented(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

#End Region

#Region "Maximum Calls"

    ''' <summary>
    ''' Returns the number of presented contacts to the given agent for the given conversation type.
    ''' </summary>
    ''' <param name="agent">The agent.</param> 
    ''' <param name="conversationType">The conversation type.</param>
    ''' <returns>The maximum number of presented contacts for the given agent and conversation type.</returns> 

    Public Function MaxPresented(ByVal agent As Struct_Agent, _
                                 ByVal conversationType As ConversationType) As Integer
        ' TimeStamp goes as Nothing, so this returns what the timestamped overload returns for a
        ' timeStamp of Nothing. It also matches MaxPresented(agent, conversationType,
        ' Integer.MaxValue).
        Return MaxPresented(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts to the given agent for the given skill.
    ''' </summary>
    ''' <param name="agent">The agent.</param>
    ''' <param name="skill">The skill.</param>
    ''' <returns>The maximum number of presented contacts for the given agent and skill.</returns> 

    Public Function MaxPresented(ByVal agent As Struct_Agent, _
                                 ByVal skill As Struct_Skill) As Integer
        ' This is the same as MaxPresented(agent, skill, 0, Integer.MaxValue).
        Return MaxPresented(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts to the given agent for the given language.
    ''' </summary>
    ''' <param name="agent">The agent.</param>
    ''' <param name="language">The language.</param>
    ''' <returns>The maximum number of presented contacts for the given agent and language.</returns> 

    Public Function MaxPresented(ByVal agent As Struct_Agent, _
                                 ByVal language As Struct_Language) As Integer
        ' This is the same as MaxPresented(agent, language, Integer.MaxValue).
        Return MaxPresented(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts to the given agent for the given skill and language.
    ''' </summary>
    ''' <param name="agent">The agent.</param>
    ''' <param name="skill">The skill.</param>
    ''' <param name="language">The language.</param>
    ''' <returns>The maximum number of presented contacts for the given agent, skill and language.</returns> 

    Public Function MaxPresented(ByVal agent As Struct_Agent, _
                                 ByVal skill As Struct_Skill, _
                                 ByVal language As Struct_Language) As Integer
        ' This is the same as MaxPresented(agent, skill, language, 0, Integer.MaxValue).
        Return MaxPresented(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts to the given agent for the given conversation type and skill.
    ''' </summary>
    ''' <param name="agent">The agent.</param> 
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="skill">The skill.</param>
    ''' <returns>The maximum number of presented contacts for the given agent, skill and conversation type.</returns> 

    Public Function MaxPresented(ByVal agent As Struct_Agent, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal skill As Struct_Skill) As Integer
        ' This is the same as MaxPresented(agent, conversationType, skill, Integer.MaxValue).
        Return MaxPresented(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts to the given agent for the given conversation type and language.
    ''' </summary>
    ''' <param name="agent">The agent.</param> 
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="language">The language.</param>
    ''' <returns>The maximum number of presented contacts for the given agent, language and conversation type.</returns> 

    Public Function MaxPresented(ByVal agent As Struct_Agent, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal language As Struct_Language) As Integer
        ' This is the same as MaxPresented(agent, conversationType, language, 0,
        ' Integer.MaxValue).
        Return MaxPresented(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts to the given agent for the given conversation type, skill and language.
    ''' </summary>
    ''' <param name="agent">The agent.</param> 
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="skill">The skill.</param>
    ''' <param name="language">The language.</param>
    ''' <returns>The maximum number of presented contacts for the given agent, conversation type, skill and language.</returns> 

    Public Function MaxPresented(ByVal agent As Struct_Agent, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal skill As Struct_Skill, _
                                 ByVal language As Struct_Language) As Integer
        ' All four filters are set and only timeStamp is Nothing. This matches MaxPresented(agent,
        ' conversationType, skill, language, Integer.MaxValue).
        Return MaxPresented(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts for the given conversation type and skill.
    ''' </summary>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="skill">The skill.</param>
    ''' <returns>The maximum number of presented contacts for the given skill and conversation type.</returns> 

    Public Function MaxPresented(ByVal conversationType As ConversationType, _
                                 ByVal skill As Struct_Skill) As Integer
        ' This is the same as MaxPresented(conversationType, skill, 0, Integer.MaxValue).
        Return MaxPresented(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts for the given conversation type and language.
    ''' </summary>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="language">The language.</param>
    ''' <returns>The maximum number of presented contacts for the given language and conversation type.</returns> 

    Public Function MaxPresented(ByVal conversationType As ConversationType, _
                                 ByVal language As Struct_Language) As Integer
        ' This is the same as MaxPresented(conversationType, language, Integer.MaxValue).
        Return MaxPresented(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts for the given conversation type, skill and language.
    ''' </summary>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="skill">The skill.</param>
    ''' <param name="language">The language.</param>
    ''' <returns>The maximum number of presented contacts for the given conversation type, skill and language.</returns> 

    Public Function MaxPresented(ByVal conversationType As ConversationType, _
                                 ByVal skill As Struct_Skill, _
                                 ByVal language As Struct_Language) As Integer
        ' This is the same as MaxPresented(conversationType, skill, language, Integer.MaxValue).
        Return MaxPresented(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts for the given skill and language.
    ''' </summary>
    ''' <param name="skill">The skill.</param>
    ''' <param name="language">The language.</param>
    ''' <returns>The maximum number of presented contacts for the given skill and language.</returns> 

    Public Function MaxPresented(ByVal skill As Struct_Skill, _
                                 ByVal language As Struct_Language) As Integer
        ' This is the same as MaxPresented(skill, language, Integer.MaxValue).
        Return MaxPresented(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the maximum number of presented contacts to the given agent.
    ''' </summary>
    ''' <param name="agent">The agent.</param>
    ''' <returns>The maximum number of presented contacts to the given agent.</returns>

    Public Function MaxPresented(ByVal agent As Struct_Agent) As Integer
        ' Only agent is set. This is the same as MaxPresented(agent, Integer.MaxValue).
        Return MaxPresented(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the maximum number of presented contacts of the given conversation type.
    ''' </summary>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <returns>The maximum number of presented contacts of the given conversation type.</returns>

    Public Function MaxPresented(ByVal conversationType As ConversationType) As Integer
        ' This is the same as MaxPresented(conversationType, Integer.MaxValue).
        Return MaxPresented(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the maximum number of presented contacts for the given skill.
    ''' </summary>
    ''' <param name="skill">The skill.</param>
    ''' <returns>The maximum number of presented contacts for the given skill.</returns>

    Public Function MaxPresented(ByVal skill As Struct_Skill) As Integer
        ' This is the same as MaxPresented(skill, Integer.MaxValue).
        Return MaxPresented(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns the maximum number of presented contacts for the given language.
    ''' </summary>
    ''' <param name="language">The language.</param>
    ''' <returns>The maximum number of presented contacts for the given language.</returns>

    Public Function MaxPresented(ByVal language As Struct_Language) As Integer
        ' This is the same as MaxPresented(language, Integer.MaxValue).
        Return MaxPresented(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

#End Region

#Region "Maximum Calls / Details"

    ''' <summary>
    ''' Returns the maximum number of presented contacts.
    ''' </summary>
    ''' <returns>The maximum number of presented contacts.</returns> 

    Public Function MaxPresented(ByVal upper As Integer) As Integer
        ' Lower is fixed at 0 here; use MaxPresented(lower, upper) to set both ends. An upper
        ' below 0 is passed on as it is, which leaves lower 0 above upper. A single Integer
        ' argument binds to this overload and not to the one-filter overloads.
        ' MaxPresented(Integer.MaxValue) sends no filter and the widest bounds used anywhere in
        ' this class.
        Return MaxPresented(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the maximum number of presented contacts for the given point in time.
    ''' </summary>
    ''' <param name="timeStamp">The point in time.</param>
    ''' <returns>The maximum number of presented contacts for the given time.</returns> 

    Public Function MaxPresented(ByVal timeStamp As TimeStamp, _
                                 ByVal upper As Integer) As Integer
        ' An Integer second argument selects this overload over MaxPresented(timeStamp,
        ' conversationType). Two Integers after timeStamp bind to MaxPresented(timeStamp, lower,
        ' upper) instead, and lower is fixed at 0 only here.
        Return MaxPresented(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts to a given agent for the given point in time.
    ''' </summary>
    ''' <param name="timeStamp">The time stamp for the request.</param>
    ''' <param name="agent">The agent.</param>
    ''' <returns>The maximum number of contacts for the given time and agent.</returns> 

    Public Function MaxPresented(ByVal timeStamp As TimeStamp, _
                                 ByVal agent As Struct_Agent, _
                                 ByVal upper As Integer) As Integer
        ' An Integer third argument selects this overload rather than MaxPresented(timeStamp,
        ' agent, conversationType). Upper is forwarded with lower 0.
        Return MaxPresented(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts of the given conversation type.
    ''' </summary>
    ''' <param name="timeStamp">The point in time.</param>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <returns>The maximum number of presented contacts for the given time and conversation type.</returns> 

    Public Function MaxPresented(ByVal timeStamp As TimeStamp, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal upper As Integer) As Integer
        ' The Integer here is upper, with lower fixed at 0. MaxPresented(timeStamp, 3, 10) does
        ' not reach this overload; it binds to the range overload with lower 3, upper 10 and no
        ' conversation type.
        Return MaxPresented(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts for the given skill.
    ''' </summary>
    ''' <param name="timeStamp">The point in time.</param>
    ''' <param name="skill">The skill.</param>
    ''' <returns>The maximum number of presented contacts for the given time and skill.</returns>

    Public Function MaxPresented(ByVal timeStamp As TimeStamp, _
                                 ByVal skill As Struct_Skill, _
                                 ByVal upper As Integer) As Integer
        ' MaxPresented(timeStamp, skill, Integer.MaxValue) sends the same arguments as
        ' MaxPresented(timeStamp, skill).
        Return MaxPresented(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts for the given language.
    ''' </summary>
    ''' <param name="timeStamp">The point in time.</param>
    ''' <param name="language">The language.</param>
    ''' <returns>The maximum number of presented contacts for the given time and language.</returns> 

    Public Function MaxPresented(ByVal timeStamp As TimeStamp, _
                                 ByVal language As Struct_Language, _
                                 ByVal upper As Integer) As Integer
        ' Lower 0 is sent here, so MaxPresented(timeStamp, language, 0, upper) gives the same
        ' result.
        Return MaxPresented(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts to given agent for the given conversation type.
    ''' </summary>
    ''' <param name="timeStamp">The time stamp for the request.</param>
    ''' <param name="agent">The agent.</param> 
    ''' <param name="conversationType">The conversation type.</param>
    ''' <returns>The maximum number of presented contacts for the given time, agent and conversation type.</returns> 

    Public Function MaxPresented(ByVal timeStamp As TimeStamp, _
                                 ByVal agent As Struct_Agent, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal upper As Integer) As Integer
        ' An upper of 5 sends the range 0 to 5 with skill and language left as Nothing.
        Return MaxPresented(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts to the given agent for the given skill.
    ''' </summary>
    ''' <param name="timeStamp">The time stamp for the request.</param>
    ''' <param name="agent">The agent.</param>
    ''' <param name="skill">The skill.</param>
    ''' <returns>The maximum number of presented contacts for the given time, agent and skill.</returns>

    Public Function MaxPresented(ByVal timeStamp As TimeStamp, _
                                 ByVal agent As Struct_Agent, _
                                 ByVal skill As Struct_Skill, _
                                 ByVal upper As Integer) As Integer
        ' Conversation type stays Undefined and language Nothing. This is the same as
        ' MaxPresented(timeStamp, agent, skill, 0, upper).
        Return MaxPresented(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the maximum number of presented contacts to the given agent for the given skill and language.
    ''' </summary>
    ''' <param name="timeStamp">The point in time.</param>
    ''' <param name="agent">The agent.</param>
    ''' <param name="skill">The skill.</param>
    ''' <param name="language">The language.</param>
    ''' <returns>The maximum number of presented contacts for the given time, agent, skill and language.</returns> 

    Public Function MaxPresented(ByVal timeStamp As TimeStamp, _
                                 ByVal agent As Struct_Agent, _
                                 ByVal skill As Struct_Skill, _
                                 ByVal language As Struct_Language, _
                                 ByVal upper As Integer) As Integer
        ' This is the same as MaxPresented(timeStamp, agent, skill, language, 0, upper).
        Return MaxPresented(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts to the given agent for the given language.
    ''' </summary>
    ''' <param name="timeStamp">The point in time.</param>
    ''' <param name="agent">The agent.</param>
    ''' <param name="language">The language.</param>
    ''' <returns>The maximum number of presented contacts for the given time, agent and language.</returns>

    Public Function MaxPresented(ByVal timeStamp As TimeStamp, _
                                 ByVal agent As Struct_Agent, _
                                 ByVal language As Struct_Language, _
                                 ByVal upper As Integer) As Integer
        ' This is the same as MaxPresented(timeStamp, agent, language, 0, upper).
        Return MaxPresented(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts to the given agent for the given conversation type and skill.
    ''' </summary>
    ''' <param name="timeStamp">The point in time.</param>
    ''' <param name="agent">The agent.</param> 
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="skill">The skill.</param>
    ''' <returns>The maximum number of presented contacts for the given time, skill, agent and conversation type.</returns>

    Public Function MaxPresented(ByVal timeStamp As TimeStamp, _
                                 ByVal agent As Struct_Agent, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal skill As Struct_Skill, _
                                 ByVal upper As Integer) As Integer
        ' This is the same as MaxPresented(timeStamp, agent, conversationType, skill, 0, upper).
        Return MaxPresented(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts to the given agent for the given conversation type and language.
    ''' </summary>
    ''' <param name="timeStamp">The point in time.</param>
    ''' <param name="agent">The agent.</param> 
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="language">The language.</param>
    ''' <returns>The maximum number of presented contacts for the given time, agent, language and conversation type.</returns> 

    Public Function MaxPresented(ByVal timeStamp As TimeStamp, _
                                 ByVal agent As Struct_Agent, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal language As Struct_Language, _
                                 ByVal upper As Integer) As Integer
        ' This is the same as MaxPresented(timeStamp, agent, conversationType, language, 0,
        ' upper).
        Return MaxPresented(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts for the given conversation type and skill.
    ''' </summary>
    ''' <param name="timeStamp">The point in time.</param>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="skill">The skill.</param>
    ''' <returns>The maximum number of presented contacts for the given time, skill and conversation type.</returns> 

    Public Function MaxPresented(ByVal timeStamp As TimeStamp, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal skill As Struct_Skill, _
                                 ByVal upper As Integer) As Integer
        ' This is the same as MaxPresented(timeStamp, conversationType, skill, 0, upper).
        Return MaxPresented(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts for the given conversation type, skill and language.
    ''' </summary>
    ''' <param name="timeStamp">The point in time.</param>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="skill">The skill.</param>
    ''' <param name="language">The language.</param>
    ''' <returns>The maximum number of presented contacts for the given time, skill, language and conversation type.</returns> 

    Public Function MaxPresented(ByVal timeStamp As TimeStamp, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal skill As Struct_Skill, _
                                 ByVal language As Struct_Language, _
                                 ByVal upper As Integer) As Integer
        ' This is the same as MaxPresented(timeStamp, conversationType, skill, language, 0,
        ' upper).
        Return MaxPresented(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts for the given conversation type and language.
    ''' </summary>
    ''' <param name="timeStamp">The point in time.</param>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="language">The language.</param>
    ''' <returns>The maximum number of presented contacts for the given time, language and conversation type.</returns> 

    Public Function MaxPresented(ByVal timeStamp As TimeStamp, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal language As Struct_Language, _
                                 ByVal upper As Integer) As Integer
        ' This is the same as MaxPresented(timeStamp, conversationType, language, 0, upper).
        Return MaxPresented(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts for the given skill and language.
    ''' </summary>
    ''' <param name="timeStamp">The point in time.</param>
    ''' <param name="skill">The skill.</param>
    ''' <param name="language">The language.</param>
    ''' <returns>The maximum number of presented contacts for the given time, skill and language.</returns> 

    Public Function MaxPresented(ByVal timeStamp As TimeStamp, _
                                 ByVal skill As Struct_Skill, _
                                 ByVal language As Struct_Language, _
                                 ByVal upper As Integer) As Integer
        ' This is the same as MaxPresented(timeStamp, skill, language, 0, upper).
        Return MaxPresented(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts to the given agent for the given conversation type.
    ''' </summary>
    ''' <param name="agent">The agent.</param> 
    ''' <param name="conversationType">The conversation type.</param>
    ''' <returns>The maximum number of presented contacts for the given agent and conversation type.</returns> 

    Public Function MaxPresented(ByVal agent As Struct_Agent, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal upper As Integer) As Integer
        ' With three arguments the trailing Integer is always upper. Adding a fourth Integer moves
        ' the call to MaxPresented(agent, conversationType, lower, upper), which this call matches
        ' when lower is 0.
        Return MaxPresented(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts to the given agent for the given skill.
    ''' </summary>
    ''' <param name="agent">The agent.</param>
    ''' <param name="skill">The skill.</param>
    ''' <returns>The maximum number of presented contacts for the given agent and skill.</returns> 

    Public Function MaxPresented(ByVal agent As Struct_Agent, _
                                 ByVal skill As Struct_Skill, _
                                 ByVal upper As Integer) As Integer
        ' This is the same as MaxPresented(agent, skill, 0, upper).
        Return MaxPresented(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts to the given agent for the given language.
    ''' </summary>
    ''' <param name="agent">The agent.</param>
    ''' <param name="language">The language.</param>
    ''' <returns>The maximum number of presented contacts for the given agent and language.</returns> 

    Public Function MaxPresented(ByVal agent As Struct_Agent, _
                                 ByVal language As Struct_Language, _
                                 ByVal upper As Integer) As Integer
        ' This is the same as MaxPresented(agent, language, 0, upper).
        Return MaxPresented(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts to the given agent for the given language and skill.
    ''' </summary>
    ''' <param name="agent">The agent.</param>
    ''' <param name="skill">The skill.</param>
    ''' <param name="language">The language.</param>
    ''' <returns>The maximum number of presented contacts for the given agent, skill and language.</returns> 

    Public Function MaxPresented(ByVal agent As Struct_Agent, _
                                 ByVal skill As Struct_Skill, _
                                 ByVal language As Struct_Language, _
                                 ByVal upper As Integer) As Integer
        ' This is the same as MaxPresented(agent, skill, language, 0, upper).
        Return MaxPresented(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts to the given agent for the given conversation type and skill.
    ''' </summary>
    ''' <param name="agent">The agent.</param> 
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="skill">The skill.</param>
    ''' <returns>The maximum number of presented contacts for the given agent, skill and conversation type.</returns> 

    Public Function MaxPresented(ByVal agent As Struct_Agent, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal skill As Struct_Skill, _
                                 ByVal upper As Integer) As Integer
        ' This is the same as MaxPresented(agent, conversationType, skill, 0, upper).
        Return MaxPresented(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts to the given agent for the given conversation type and language.
    ''' </summary>
    ''' <param name="agent">The agent.</param> 
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="language">The language.</param>
    ''' <returns>The maximum number of presented contacts for the given agent, language and conversation type.</returns> 

    Public Function MaxPresented(ByVal agent As Struct_Agent, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal language As Struct_Language, _
                                 ByVal upper As Integer) As Integer
        ' This is the same as MaxPresented(agent, conversationType, language, 0, upper).
        Return MaxPresented(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts to the given agent for the given conversation type, skill and language.
    ''' </summary>
    ''' <param name="agent">The agent.</param> 
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="skill">The skill.</param>
    ''' <param name="language">The language.</param>
    ''' <returns>The maximum number of presented contacts for the given agent, conversation type, skill and language.</returns> 

    Public Function MaxPresented(ByVal agent As Struct_Agent, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal skill As Struct_Skill, _
                                 ByVal language As Struct_Language, _
                                 ByVal upper As Integer) As Integer
        ' This is the same as MaxPresented(agent, conversationType, skill, language, 0, upper).
        Return MaxPresented(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts for the given skill and conversation type.
    ''' </summary>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="skill">The skill.</param>
    ''' <returns>The maximum number of presented contacts for the given skill and conversation type.</returns> 

    Public Function MaxPresented(ByVal conversationType As ConversationType, _
                                 ByVal skill As Struct_Skill, _
                                 ByVal upper As Integer) As Integer
        ' This is the same as MaxPresented(conversationType, skill, 0, upper).
        Return MaxPresented(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts for the given conversation type and language.
    ''' </summary>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="language">The language.</param>
    ''' <returns>The maximum number of presented contacts for the given language and conversation type.</returns> 

    Public Function MaxPresented(ByVal conversationType As ConversationType, _
                                 ByVal language As Struct_Language, _
                                 ByVal upper As Integer) As Integer
        ' Lower is fixed at 0, while timeStamp, agent and skill go as Nothing.
        Return MaxPresented(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts for the given conversation type, skill and language.
    ''' </summary>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="skill">The skill.</param>
    ''' <param name="language">The language.</param>
    ''' <returns>The maximum number of presented contacts for the given conversation type, skill and language.</returns> 

    Public Function MaxPresented(ByVal conversationType As ConversationType, _
                                 ByVal skill As Struct_Skill, _
                                 ByVal language As Struct_Language, _
                                 ByVal upper As Integer) As Integer
        ' Lower is fixed at 0, while timeStamp and agent go as Nothing.
        Return MaxPresented(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts for the given skill and language.
    ''' </summary>
    ''' <param name="skill">The skill.</param>
    ''' <param name="language">The language.</param>
    ''' <returns>The maximum number of presented contacts for the given skill and language.</returns> 

    Public Function MaxPresented(ByVal skill As Struct_Skill, _
                                 ByVal language As Struct_Language, _
                                 ByVal upper As Integer) As Integer
        ' Lower is fixed at 0, while timeStamp and agent go as Nothing and conversation type as
        ' Undefined.
        Return MaxPresented(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the maximum number of presented contacts to the given agent.
    ''' </summary>
    ''' <param name="agent">The agent.</param> 
    ''' <returns>The maximum number of presented contacts to the given agent.</returns> 

    Public Function MaxPresented(ByVal agent As Struct_Agent, _
                                 ByVal upper As Integer) As Integer
        ' An Integer second argument binds here as upper and not to MaxPresented(agent,
        ' conversationType). Pass a ConversationType value when a type filter is meant.
        Return MaxPresented(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the maximum number of presented contacts of the given conversation type.
    ''' </summary>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <returns>The maximum number of presented contacts of the given conversation type.</returns> 

    Public Function MaxPresented(ByVal conversationType As ConversationType, _
                                 ByVal upper As Integer) As Integer
        ' A first argument of type Integer makes MaxPresented(lower, upper) the match instead.
        ' Only a ConversationType value in first position reaches this overload.
        Return MaxPresented(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the maximum number of presented contacts for the given skill.
    ''' </summary>
    ''' <param name="skill">The skill.</param>
    ''' <returns>The maximum number of presented contacts for the given skill.</returns> 

    Public Function MaxPresented(ByVal skill As Struct_Skill, _
                                 ByVal upper As Integer) As Integer
        ' MaxPresented(skill, Integer.MaxValue) sends what MaxPresented(skill) sends.
        Return MaxPresented(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Returns the maximum number of presented contacts for the given language.
    ''' </summary>
    ''' <param name="language">The language.</param>
    ''' <returns>The maximum number of presented contacts for the given language.</returns> 

    Public Function MaxPresented(ByVal language As Struct_Language, _
                                 ByVal upper As Integer) As Integer
        ' MaxPresented(language, Integer.MaxValue) sends what MaxPresented(language) sends.
        Return MaxPresented(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

#End Region

#Region "Maximum Calls / Range"

    ''' <summary>
    ''' Returns the maximum number of presented contacts.
    ''' </summary>
    ''' <returns>The maximum number of presented contacts.</returns> 

    Public Function MaxPresented(ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        ' The two Integers are lower then upper, and they are passed on with no check that lower
        ' is not above upper. Because both are Integer, swapping them still compiles. An Integer
        ' first argument binds here rather than to MaxPresented(conversationType, upper), so a
        ' conversation type has to be passed as a ConversationType value to reach that overload.
        ' MaxPresented(0, Integer.MaxValue) sends the same arguments as
        ' MaxPresented(Integer.MaxValue).
        Return MaxPresented(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the maximum number of presented contacts for the given point in time.
    ''' </summary>
    ''' <param name="timeStamp">The point in time.</param>
    ''' <returns>The maximum number of presented contacts for the given time.</returns> 

    Public Function MaxPresented(ByVal timeStamp As TimeStamp, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        ' TimeStamp is the only filter set. With lower 0 this matches MaxPresented(timeStamp,
        ' upper).
        Return MaxPresented(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts to the given agent for the given point in time.
    ''' </summary>
    ''' <param name="timeStamp">The point in time.</param>
    ''' <param name="agent">The agent.</param>
    ''' <returns>The maximum number of presented contacts for the given time and agent.</returns> 

    Public Function MaxPresented(ByVal timeStamp As TimeStamp, _
                                 ByVal agent As Struct_Agent, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        ' Lower 0 gives the same result as MaxPresented(timeStamp, agent, upper). Lower 0 with
        ' upper Integer.MaxValue gives the same result as MaxPresented(timeStamp, agent).
        Return MaxPresented(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts of the given conversation type.
    ''' </summary>
    ''' <param name="timeStamp">The point in time.</param>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <returns>The maximum number of presented contacts for the given time and conversation type.</returns> 

    Public Function MaxPresented(ByVal timeStamp As TimeStamp, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        ' Lower 0 with upper Integer.MaxValue sends what MaxPresented(timeStamp, conversationType)
        ' sends.
        Return MaxPresented(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts for the given skill.
    ''' </summary>
    ''' <param name="timeStamp">The point in time.</param>
    ''' <param name="skill">The skill.</param>
    ''' <returns>The maximum number of presented contacts for the given time and skill.</returns> 

    Public Function MaxPresented(ByVal timeStamp As TimeStamp, _
                                 ByVal skill As Struct_Skill, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        ' Lower 0 gives the same result as MaxPresented(timeStamp, skill, upper).
        Return MaxPresented(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts for the given language.
    ''' </summary>
    ''' <param name="timeStamp">The point in time.</param>
    ''' <param name="language">The language.</param>
    ''' <returns>The maximum number of presented contacts for the given time and language.</returns> 

    Public Function MaxPresented(ByVal timeStamp As TimeStamp, _
                                 ByVal language As Struct_Language, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        ' Lower 0 gives the same result as MaxPresented(timeStamp, language, upper).
        Return MaxPresented(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts to the given agent for the given conversation type.
    ''' </summary>
    ''' <param name="timeStamp">The point in time.</param>
    ''' <param name="agent">The agent.</param> 
    ''' <param name="conversationType">The conversation type.</param>
    ''' <returns>The maximum number of presented contacts for the given time, agent and conversation type.</returns> 

    Public Function MaxPresented(ByVal timeStamp As TimeStamp, _
                                 ByVal agent As Struct_Agent, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        ' Lower 0 gives the same result as MaxPresented(timeStamp, agent, conversationType,
        ' upper).
        Return MaxPresented(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts to the given agent for the given skill.
    ''' </summary>
    ''' <param name="timeStamp">The point in time.</param>
    ''' <param name="agent">The agent.</param>
    ''' <param name="skill">The skill.</param>
    ''' <returns>The maximum number of presented contacts for the given time, agent and skill.</returns> 

    Public Function MaxPresented(ByVal timeStamp As TimeStamp, _
                                 ByVal agent As Struct_Agent, _
                                 ByVal skill As Struct_Skill, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        ' Lower 0 gives the same result as MaxPresented(timeStamp, agent, skill, upper).
        Return MaxPresented(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts to the given agent for the given skill and language.
    ''' </summary>
    ''' <param name="timeStamp">The point in time.</param>
    ''' <param name="agent">The agent.</param>
    ''' <param name="skill">The skill.</param>
    ''' <param name="language">The language.</param>
    ''' <returns>The maximum number of presented contacts for the given time, agent, skill and language.</returns> 

    Public Function MaxPresented(ByVal timeStamp As TimeStamp, _
                                 ByVal agent As Struct_Agent, _
                                 ByVal skill As Struct_Skill, _
                                 ByVal language As Struct_Language, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        ' Only the conversation type is left as Undefined. Lower 0 matches MaxPresented(timeStamp,
        ' agent, skill, language, upper).
        Return MaxPresented(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts to the given agent for the given language.
    ''' </summary>
    ''' <param name="timeStamp">The point in time.</param>
    ''' <param name="agent">The agent.</param>
    ''' <param name="language">The language.</param>
    ''' <returns>The maximum number of presented contacts for the given time, agent and language.</returns> 

    Public Function MaxPresented(ByVal timeStamp As TimeStamp, _
                                 ByVal agent As Struct_Agent, _
                                 ByVal language As Struct_Language, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        ' Lower 0 gives the same result as MaxPresented(timeStamp, agent, language, upper).
        Return MaxPresented(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts to the given agent for the given conversation type and skill.
    ''' </summary>
    ''' <param name="timeStamp">The point in time.</param>
    ''' <param name="agent">The agent.</param> 
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="skill">The skill.</param>
    ''' <returns>The maximum number of presented contacts for the given time, agent, skill and conversation type.</returns> 

    Public Function MaxPresented(ByVal timeStamp As TimeStamp, _
                                 ByVal agent As Struct_Agent, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal skill As Struct_Skill, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        ' Lower 0 gives the same result as MaxPresented(timeStamp, agent, conversationType, skill,
        ' upper).
        Return MaxPresented(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts to the given agent for the given conversation type and language.
    ''' </summary>
    ''' <param name="timeStamp">The point in time.</param>
    ''' <param name="agent">The agent.</param> 
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="language">The language.</param>
    ''' <returns>The maximum number of presented contacts for the given time, agent, language and conversation type.</returns> 

    Public Function MaxPresented(ByVal timeStamp As TimeStamp, _
                                 ByVal agent As Struct_Agent, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal language As Struct_Language, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        ' Lower 0 gives the same result as MaxPresented(timeStamp, agent, conversationType,
        ' language, upper).
        Return MaxPresented(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts for the given conversation type and skill.
    ''' </summary>
    ''' <param name="timeStamp">The point in time.</param>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="skill">The skill.</param>
    ''' <returns>The maximum number of presented contacts for the given time, skill and conversation type.</returns> 

    Public Function MaxPresented(ByVal timeStamp As TimeStamp, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal skill As Struct_Skill, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        ' Lower 0 gives the same result as MaxPresented(timeStamp, conversationType, skill,
        ' upper).
        Return MaxPresented(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts for the given conversation type, skill and language.
    ''' </summary>
    ''' <param name="timeStamp">The point in time.</param>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="skill">The skill.</param>
    ''' <param name="language">The language.</param>
    ''' <returns>The maximum number of presented contacts for the given time, conversation type, skill and language.</returns> 

    Public Function MaxPresented(ByVal timeStamp As TimeStamp, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal skill As Struct_Skill, _
                                 ByVal language As Struct_Language, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        ' Only agent is Nothing. Lower 0 matches MaxPresented(timeStamp, conversationType, skill,
        ' language, upper).
        Return MaxPresented(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts for the given conversation type and language.
    ''' </summary>
    ''' <param name="timeStamp">The point in time.</param>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="language">The language.</param>
    ''' <returns>The maximum number of presented contacts for the given time, language and conversation type.</returns> 

    Public Function MaxPresented(ByVal timeStamp As TimeStamp, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal language As Struct_Language, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        ' Lower 0 gives the same result as MaxPresented(timeStamp, conversationType, language,
        ' upper).
        Return MaxPresented(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts for the given skill and language.
    ''' </summary>
    ''' <param name="timeStamp">The point in time.</param>
    ''' <param name="skill">The skill.</param>
    ''' <param name="language">The language.</param>
    ''' <returns>The maximum number of presented contacts for the given time, skill and language.</returns> 

    Public Function MaxPresented(ByVal timeStamp As TimeStamp, _
                                 ByVal skill As Struct_Skill, _
                                 ByVal language As Struct_Language, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        ' Lower 0 gives the same result as MaxPresented(timeStamp, skill, language, upper).
        Return MaxPresented(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts to the given agent for the given conversation type.
    ''' </summary>
    ''' <param name="agent">The agent.</param> 
    ''' <param name="conversationType">The conversation type.</param>
    ''' <returns>The maximum number of presented contacts for the given agent and conversation type.</returns> 

    Public Function MaxPresented(ByVal agent As Struct_Agent, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        ' TimeStamp goes as Nothing. Lower 0 matches MaxPresented(agent, conversationType, upper).
        Return MaxPresented(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts to the given agent for the given skill.
    ''' </summary>
    ''' <param name="agent">The agent.</param>
    ''' <param name="skill">The skill.</param>
    ''' <returns>The maximum number of presented contacts for the given agent and skill.</returns> 

    Public Function MaxPresented(ByVal agent As Struct_Agent, _
                                 ByVal skill As Struct_Skill, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        ' Lower 0 gives the same result as MaxPresented(agent, skill, upper).
        Return MaxPresented(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts to the given agent for the given language.
    ''' </summary>
    ''' <param name="agent">The agent.</param>
    ''' <param name="language">The language.</param>
    ''' <returns>The maximum number of presented contacts for the given agent and language.</returns> 

    Public Function MaxPresented(ByVal agent As Struct_Agent, _
                                 ByVal language As Struct_Language, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        ' Lower 0 gives the same result as MaxPresented(agent, language, upper).
        Return MaxPresented(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts to the given agent for the given skill and language.
    ''' </summary>
    ''' <param name="agent">The agent.</param>
    ''' <param name="skill">The skill.</param>
    ''' <param name="language">The language.</param>
    ''' <returns>The maximum number of presented contacts for the given agent, skill and language.</returns> 

    Public Function MaxPresented(ByVal agent As Struct_Agent, _
                                 ByVal skill As Struct_Skill, _
                                 ByVal language As Struct_Language, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        ' Lower 0 gives the same result as MaxPresented(agent, skill, language, upper).
        Return MaxPresented(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts to the given agent for the given conversation type and skill.
    ''' </summary>
    ''' <param name="agent">The agent.</param> 
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="skill">The skill.</param>
    ''' <returns>The maximum number of presented contacts for the given agent, skill and conversation type.</returns> 

    Public Function MaxPresented(ByVal agent As Struct_Agent, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal skill As Struct_Skill, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        ' Lower 0 gives the same result as MaxPresented(agent, conversationType, skill, upper).
        Return MaxPresented(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts to the given agent for the given conversation type and language.
    ''' </summary>
    ''' <param name="agent">The agent.</param> 
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="language">The language.</param>
    ''' <returns>The maximum number of presented contacts for the given agent, language and conversation type.</returns> 

    Public Function MaxPresented(ByVal agent As Struct_Agent, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal language As Struct_Language, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        ' Lower 0 gives the same result as MaxPresented(agent, conversationType, language, upper).
        Return MaxPresented(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts to the given agent for the given conversation type, skill and language.
    ''' </summary>
    ''' <param name="agent">The agent.</param> 
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="skill">The skill.</param>
    ''' <param name="language">The language.</param>
    ''' <returns>The maximum number of presented contacts for the given agent, conversation type, skill and language.</returns> 

    Public Function MaxPresented(ByVal agent As Struct_Agent, _
                                 ByVal conversationType As ConversationType, _
                                 ByVal skill As Struct_Skill, _
                                 ByVal language As Struct_Language, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        ' Every filter except timeStamp is set. Lower 0 matches MaxPresented(agent,
        ' conversationType, skill, language, upper).
        Return MaxPresented(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the number of presented contacts for the given conversation type and skill.
    ''' </summary>
    ''' <param name="conversationType">The conversation type.</param>
    ''' <param name="skill">The skill.</param>
    ''' <returns>The maximum number of presented contacts for the given skill and conversation type.</returns> 

    Public Function MaxPresented(ByVal conversationType As ConversationType, _
                                 ByVal skill As Struct_Skill, _
                                 ByVal lower As Integer, _
                                 ByVal upper As Integer) As Integer
        ' Lower 0 gives the same result as MaxPresented(conversationType, skill, upper).
        Return MaxPresented(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

#End Region

End Class
