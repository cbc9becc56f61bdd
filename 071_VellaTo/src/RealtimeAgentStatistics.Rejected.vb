' Provides the public Rejected overloads of RealtimeAgentStatistics as one-line wrappers around
' the seven-argument Rejected(timeStamp, agent, conversationType, skill, language, lower, upper).
' Each wrapper fills the filters the caller left out: Nothing for timeStamp, agent, skill and
' language, and ConversationType.Undefined for the channel. It then fixes the range at 0 to
' Integer.MaxValue, or at 0 to the caller's upper, or passes the caller's lower and upper on
' unchanged. None of them compute anything or keep state, so every result comes from the
' seven-argument routine.
Imports OEMSettings

Partial Public Class RealtimeAgentStatistics

#Region "Functions Rejected"

#Region "Rejected 3 Attributes"

#Region "Rejected Distinct 3 Attributes"

    ''' <summary>
    ''' Overloads without a range pass lower 0 and upper Integer.MaxValue. These two literals are
    ''' repeated in each of them, so changing the default range means editing every one.
    ''' </summary>
    Public Function Rejected(ByVal timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill) As Integer
        ' Every overload forwards to the seven-argument Rejected in one fixed order: timeStamp,
        ' agent, conversationType, skill, language, lower, upper. A filter the caller did not give
        ' is passed as Nothing, or as ConversationType.Undefined for the channel.
        Return Rejected(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Language is the only filter besides timeStamp. Rejected(ts, lang) forwards (ts, Nothing,
    ''' Undefined, Nothing, lang, 0, Integer.MaxValue).
    ''' </summary>
    Public Function Rejected(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language) As Integer
        Return Rejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' The caller's conversationType goes into the third slot as given. Skill and language stay
    ''' Nothing, so the count is narrowed only by period, agent and channel.
    ''' </summary>
    Public Function Rejected(ByVal timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType) As Integer
        Return Rejected(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill goes in the fourth position even though it is the third parameter here, because the
    ''' channel slot between agent and skill is filled with Undefined.
    ''' </summary>
    Public Function Rejected(ByVal timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return Rejected(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Here the channel is the only filter left unset. Passing an explicit channel instead needs
    ''' the overload that also takes conversationType, which in this group always has a range.
    ''' </summary>
    Public Function Rejected(ByVal timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill,
              language As GeneralDefinitions.Struct_Language) As Integer
        Return Rejected(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function Rejected(ByVal timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language) As Integer
        Return Rejected(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent, channel and skill are set and language is Nothing. This overload and the one taking
    ''' language after the channel differ only in the type of that last argument.
    ''' </summary>
    Public Function Rejected(ByVal timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return Rejected(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Rejected(ByVal timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
        Return Rejected(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent is Nothing here, so the call is narrowed by period, channel and skill only.
    ''' </summary>
    Public Function Rejected(ByVal timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return Rejected(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Rejected(ByVal timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return Rejected(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Skill is Nothing and language goes to the fifth slot, which leaves the fourth position empty
    ''' between the channel and the language.
    ''' </summary>
    Public Function Rejected(ByVal timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
        Return Rejected(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Rejected(ts, skill, lang) forwards (ts, Nothing, Undefined, skill, lang, 0,
    ''' Integer.MaxValue), so only the agent and channel slots carry defaults.
    ''' </summary>
    Public Function Rejected(ByVal timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return Rejected(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

#End Region

    ''' <summary>
    ''' This group has no timeStamp parameter and passes Nothing in its place. Callers wanting a
    ''' period must use the overloads that take a TimeStamp first.
    ''' </summary>
    Public Function Rejected(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType) As Integer
        ' The agent goes in the second slot and the channel in the third, with Nothing in both the
        ' first slot and the skill and language slots.
        Return Rejected(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The (agent, skill) and (agent, language) overloads differ only in the type of their second
    ''' argument. Their skill and language parameters must keep distinct types, or the signatures
    ''' collide.
    ''' </summary>
    Public Function Rejected(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return Rejected(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Rejected(agent, lang) forwards (Nothing, agent, Undefined, Nothing, lang, 0,
    ''' Integer.MaxValue). The language moves past two unset slots to reach position five.
    ''' </summary>
    Public Function Rejected(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language) As Integer
        Return Rejected(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function Rejected(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill,
                             language As GeneralDefinitions.Struct_Language) As Integer
        Return Rejected(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Without a timeStamp, only agent, channel and skill narrow the call, and the range stays 0 to
    ''' Integer.MaxValue.
    ''' </summary>
    Public Function Rejected(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return Rejected(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function Rejected(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
        Return Rejected(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Every filter except timeStamp is set. This matches the seven-argument call made with Nothing
    ''' first and the full default range.
    ''' </summary>
    Public Function Rejected(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill,
                             language As GeneralDefinitions.Struct_Language) As Integer
        Return Rejected(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Both agent and timeStamp are Nothing here, so the channel and skill alone decide what the
    ''' central routine is asked for.
    ''' </summary>
    Public Function Rejected(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return Rejected(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Rejected(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
        Return Rejected(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Rejected(ct, skill, lang) forwards (Nothing, Nothing, ct, skill, lang, 0, Integer.MaxValue).
    ''' </summary>
    Public Function Rejected(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return Rejected(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language are the only filters. Agent and timeStamp are Nothing, and the channel is
    ''' Undefined.
    ''' </summary>
    Public Function Rejected(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return Rejected(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

#End Region

    ''' <summary>
    ''' Only one filter is set here; the other three are left as Nothing or Undefined, with the full
    ''' 0 to Integer.MaxValue range.
    ''' </summary>
    Public Function Rejected(agent As GeneralDefinitions.Struct_Agent) As Integer
        ' Rejected(agent) forwards (Nothing, agent, Undefined, Nothing, Nothing, 0,
        ' Integer.MaxValue).
        Return Rejected(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' This is the channel-only count. The ConversationType argument is the only one not left at
    ''' its default.
    ''' </summary>
    Public Function Rejected(conversationType As ConversationType) As Integer
        Return Rejected(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Only the skill slot is filled. Every other position gets its default, and the range is 0 to
    ''' Integer.MaxValue.
    ''' </summary>
    Public Function Rejected(skill As GeneralDefinitions.Struct_Skill) As Integer
        Return Rejected(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' This mirrors Rejected(skill), but the value goes to the fifth position, the language slot,
    ''' instead of the fourth.
    ''' </summary>
    Public Function Rejected(language As GeneralDefinitions.Struct_Language) As Integer
        Return Rejected(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

#End Region

#Region "Rejected Only upper"
    ''' <summary>
    ''' A single Integer is taken as the upper value, with lower fixed at 0. For example,
    ''' Rejected(10) passes lower 0 and upper 10, and Rejected(3, 10) binds to the lower/upper
    ''' overload further down instead.
    ''' </summary>
    Public Function Rejected(ByVal upper As Integer) As Integer
        ' No filter at all is set here. Rejected(0) asks for lower 0 and upper 0, and a negative
        ' upper is forwarded unchanged.
        Return Rejected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' The caller's upper is kept and lower is fixed at 0. Rejected(ts, 20) forwards lower 0 and
    ''' upper 20.
    ''' </summary>
    Public Function Rejected(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Integer
        ' The timeStamp fills the first slot and every attribute is unset. This differs from
        ' Rejected(ts, skill) only in the type of the second argument.
        Return Rejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function


#End Region


#Region "Rejected One attribute and upper"
    ''' <summary>
    ''' The range overloads below follow the same pattern as the plain ones, except that upper comes
    ''' from the caller and lower stays 0.
    ''' </summary>
    Public Function Rejected(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, ByVal upper As Integer) As Integer
        ' Rejected(ts, agent, 5) forwards (ts, agent, Undefined, Nothing, Nothing, 0, 5).
        Return Rejected(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Function Rejected(timeStamp As TimeStamp, conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return Rejected(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Rejected(ts, skill, 5) forwards (ts, Nothing, Undefined, skill, Nothing, 0, 5). The trailing
    ''' Integer is the upper value, not a lower.
    ''' </summary>
    Public Function Rejected(ByVal timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return Rejected(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function Rejected(ByVal timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return Rejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
#End Region

#Region "Rejected Two attributes and upper"
    ''' <summary>
    ''' A passed ConversationType goes through as given, so a caller passing
    ''' ConversationType.Undefined gets the same arguments forwarded as the overload without a
    ''' channel.
    ''' </summary>
    Public Function Rejected(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent,
                            conversationType As ConversationType, ByVal upper As Integer) As Integer
        ' Skill and language are Nothing here, and the caller's upper replaces Integer.MaxValue in
        ' the last position.
        Return Rejected(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function Rejected(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent,
                                skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return Rejected(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Three attributes are set and the channel is Undefined. The zero before upper is the fixed
    ''' lower.
    ''' </summary>
    Public Function Rejected(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent,
                            skill As GeneralDefinitions.Struct_Skill,
                          language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return Rejected(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    Public Function Rejected(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent,
                            language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return Rejected(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Rejected(ts, agent, ct, skill, 5) forwards (ts, agent, ct, skill, Nothing, 0, 5).
    ''' </summary>
    Public Function Rejected(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent,
                            conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return Rejected(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function Rejected(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent,
                              conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return Rejected(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' With agent Nothing, the result depends only on the period, channel and skill, and on the
    ''' upper cap the caller gives.
    ''' </summary>
    Public Function Rejected(timeStamp As TimeStamp,
                           conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return Rejected(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function Rejected(timeStamp As TimeStamp,
                              conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill,
                              language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return Rejected(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Function Rejected(timeStamp As TimeStamp,
                             conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return Rejected(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' The channel slot gets Undefined while both skill and language are kept, and upper comes from
    ''' the caller.
    ''' </summary>
    Public Function Rejected(timeStamp As TimeStamp,
                           skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return Rejected(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' From here the group drops timeStamp. Rejected(agent, ct, 5) forwards (Nothing, agent, ct,
    ''' Nothing, Nothing, 0, 5).
    ''' </summary>
    Public Function Rejected(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return Rejected(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function Rejected(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return Rejected(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Language is in the fifth position and skill stays Nothing, so the skill slot is left empty
    ''' between the channel and the language.
    ''' </summary>
    Public Function Rejected(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return Rejected(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    Public Function Rejected(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return Rejected(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Agent, channel and skill are set and language is Nothing. The lower is 0 and the upper is
    ''' the caller's value.
    ''' </summary>
    Public Function Rejected(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return Rejected(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function Rejected(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return Rejected(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' All four attributes are set and timeStamp is Nothing. Any lower bound above 0 needs the
    ''' matching overload that takes lower.
    ''' </summary>
    Public Function Rejected(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return Rejected(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Agent and timeStamp are both Nothing, and the channel and skill pass through with lower 0
    ''' and the caller's upper.
    ''' </summary>
    Public Function Rejected(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return Rejected(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function Rejected(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return Rejected(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function
    Public Function Rejected(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return Rejected(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Rejected(skill, lang, 5) forwards (Nothing, Nothing, Undefined, skill, lang, 0, 5).
    ''' </summary>
    Public Function Rejected(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return Rejected(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

#End Region

#Region "Rejected One attributes and upper"


    ''' <summary>
    ''' This differs from Rejected(agent) only in that upper comes from the caller. Rejected(agent,
    ''' 10) forwards lower 0 and upper 10.
    ''' </summary>
    Public Function Rejected(agent As GeneralDefinitions.Struct_Agent, ByVal upper As Integer) As Integer
        Return Rejected(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' This overload and Rejected(upper) both take a single value besides the channel. Only the
    ''' declared parameter types decide which one a call binds to.
    ''' </summary>
    Public Function Rejected(conversationType As ConversationType, ByVal upper As Integer) As Integer
        ' The channel goes in the third slot, and the Integer that follows is always the upper
        ' value. The lower stays 0.
        Return Rejected(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Rejected(skill, 5) forwards (Nothing, Nothing, Undefined, skill, Nothing, 0, 5).
    ''' </summary>
    Public Function Rejected(skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return Rejected(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Only the language slot and the upper cap come from the caller. Everything else uses the
    ''' defaults.
    ''' </summary>
    Public Function Rejected(language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return Rejected(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

#End Region


#Region "Rejected with Lower and Upper"

    ''' <summary>
    ''' Both arguments are Integer and go straight through as lower and upper. The compiler cannot
    ''' catch them being swapped, so Rejected(3, 10) must stay lower 3, upper 10 here and in every
    ''' range overload below.
    ''' </summary>
    Public Function Rejected(ByVal lower As Integer, ByVal upper As Integer) As Integer
        ' Rejected(3, 10) forwards (Nothing, Nothing, Undefined, Nothing, Nothing, 3, 10), with no
        ' filter besides the range.
        Return Rejected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' timeStamp is the only filter here, and the caller's lower and upper are passed on unchanged.
    ''' Rejected(ts, 0, 5) forwards lower 0, upper 5.
    ''' </summary>
    Public Function Rejected(timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Rejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

#Region "Rejected One attribute, lower and upper"
    ''' <summary>
    ''' From here on, both lower and upper come from the caller and are not checked or reordered. A
    ''' lower above upper is forwarded unchanged.
    ''' </summary>
    Public Function Rejected(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent,
                             ByVal lower As Integer, ByVal upper As Integer) As Integer
        ' Rejected(ts, agent, 2, 8) forwards (ts, agent, Undefined, Nothing, Nothing, 2, 8).
        Return Rejected(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    Public Function Rejected(timeStamp As TimeStamp, conversationType As ConversationType,
                             ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Rejected(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' The skill sits in the fourth slot, with Undefined in the channel slot before it.
    ''' </summary>
    Public Function Rejected(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill,
                             ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Rejected(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function Rejected(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language,
                             ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Rejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
#End Region


#Region "Rejected Two attributes, lower and upper"
    ''' <summary>
    ''' The argument order follows the central routine, not the order in the parameter list's name.
    ''' agent comes before conversationType, which comes before skill and language.
    ''' </summary>
    Public Function Rejected(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent,
                             conversationType As ConversationType,
                             ByVal lower As Integer, ByVal upper As Integer) As Integer
        ' Rejected(ts, agent, ct, 2, 8) forwards (ts, agent, ct, Nothing, Nothing, 2, 8). The last
        ' two Integers are always lower and then upper.
        Return Rejected(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function Rejected(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent,
                             skill As GeneralDefinitions.Struct_Skill,
                             ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Rejected(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function Rejected(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent,
                             skill As GeneralDefinitions.Struct_Skill,
                             language As GeneralDefinitions.Struct_Language,
                             ByVal lower As Integer, ByVal upper As Integer) As Integer
        ' All filters except the channel are set, and the range is passed through unchanged.
        Return Rejected(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    Public Function Rejected(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent,
                             language As GeneralDefinitions.Struct_Language,
                             ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Rejected(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    Public Function Rejected(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent,
                             conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill,
                             ByVal lower As Integer, ByVal upper As Integer) As Integer
        ' Language is the only filter left as Nothing, and both range values come from the caller.
        Return Rejected(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function Rejected(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent,
                             conversationType As ConversationType, language As GeneralDefinitions.Struct_Language,
                             ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Rejected(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function Rejected(timeStamp As TimeStamp,
                             conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill,
                             ByVal lower As Integer, ByVal upper As Integer) As Integer
        ' Agent is Nothing, so the call is narrowed by period, channel, skill and the caller's
        ' range.
        Return Rejected(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function Rejected(timeStamp As TimeStamp,
                             conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill,
                             language As GeneralDefinitions.Struct_Language,
                             ByVal lower As Integer, ByVal upper As Integer) As Integer
        ' Every slot but agent is filled. This is the seven-argument call with Nothing in the
        ' agent position.
        Return Rejected(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Function Rejected(timeStamp As TimeStamp,
                             conversationType As ConversationType, language As GeneralDefinitions.Struct_Language,
                             ByVal lower As Integer, ByVal upper As Integer) As Integer
        ' Skill is Nothing and the language moves to the fifth slot.
        Return Rejected(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function Rejected(timeStamp As TimeStamp,
                             skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language,
                             ByVal lower As Integer, ByVal upper As Integer) As Integer
        ' Rejected(ts, skill, lang, 2, 8) forwards (ts, Nothing, Undefined, skill, lang, 2, 8).
        Return Rejected(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function
#End Region


    ''' <summary>
    ''' Like the timeStamp range overloads above, but timeStamp is passed as Nothing.
    ''' </summary>
    Public Function Rejected(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType,
                             ByVal lower As Integer, ByVal upper As Integer) As Integer
        ' Rejected(agent, ct, 2, 8) forwards (Nothing, agent, ct, Nothing, Nothing, 2, 8).
        Return Rejected(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function Rejected(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill,
                             ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Rejected(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' The language goes to the fifth position with skill Nothing, and the range passes through as
    ''' given.
    ''' </summary>
    Public Function Rejected(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language,
                             ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Rejected(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Without timeStamp or channel, the call is narrowed by agent, skill, language and the
    ''' caller's range.
    ''' </summary>
    Public Function Rejected(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill,
                             language As GeneralDefinitions.Struct_Language,
                             ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Rejected(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    Public Function Rejected(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType,
                             skill As GeneralDefinitions.Struct_Skill,
                             ByVal lower As Integer, ByVal upper As Integer) As Integer
        ' Agent, channel and skill are set and language is Nothing. lower and upper are forwarded
        ' in the order received.
        Return Rejected(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function Rejected(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType,
                             language As GeneralDefinitions.Struct_Language,
                             ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Rejected(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' The widest overload without timeStamp. Everything except timeStamp is forwarded, so it
    ''' matches the central routine called with a Nothing first argument.
    ''' </summary>
    Public Function Rejected(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType,
                             skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language,
                             ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Rejected(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Agent and timeStamp are Nothing here, and the channel and skill go to the third and fourth
    ''' slots.
    ''' </summary>
    Public Function Rejected(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill,
                             ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Rejected(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function Rejected(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language,
                             ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Rejected(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Rejected(ct, skill, lang, 2, 8) forwards (Nothing, Nothing, ct, skill, lang, 2, 8).
    ''' </summary>
    Public Function Rejected(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language,
                             ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Rejected(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' No agent and no channel are given here, so Nothing and ConversationType.Undefined are passed
    ''' in their positions.
    ''' </summary>
    Public Function Rejected(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language,
                             ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Rejected(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function
#End Region

#Region "Rejected One attributes, lower and upper"


    ''' <summary>
    ''' Only agent and the caller's range are set. Rejected(agent, 2, 8) forwards lower 2 and upper
    ''' 8 with every other filter unset.
    ''' </summary>
    Public Function Rejected(agent As GeneralDefinitions.Struct_Agent,
                             ByVal lower As Integer, ByVal upper As Integer) As Integer
        ' This shares a first parameter type with Rejected(agent, ct, upper), so the type of the
        ' second argument decides whether it is read as a channel or as a lower bound.
        Return Rejected(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

#End Region


End Class
