Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeAgentStatistics

#Region "Private data part"

#End Region

#Region "Minimum quick pick results"

    ''' <summary>
    ''' Time stamp and conversation type with an upper bound only: agent, skill and language go
    ''' through as Nothing and lower as 0. A call with upper 10 reaches the core method with the
    ''' range (0, 10), the same arguments the (timeStamp, conversationType, lower, upper) overload
    ''' passes when its lower is 0.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                         ByVal conversationType As ConversationType,
                                         ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp,
                                   agent:=Nothing,
                                   conversationType:=conversationType,
                                   skill:=Nothing,
                                   language:=Nothing,
                                   lower:=0,
                                   upper:=upper)
    End Function

    ''' <summary>
    ''' Time stamp and skill: conversation type is passed as ConversationType.Undefined, the value
    ''' every overload uses when no conversation type is given, and agent and language as Nothing.
    ''' Lower is 0, so only the upper end of the range is the caller's choice.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                        ByVal skill As Struct_Skill,
                                        ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp,
                                    agent:=Nothing,
                                    conversationType:=ConversationType.Undefined,
                                    skill:=skill,
                                    language:=Nothing,
                                    lower:=0,
                                    upper:=upper)
    End Function

    ''' <summary>
    ''' Time stamp and language: skill and agent go through as Nothing and conversation type as
    ''' ConversationType.Undefined. With lower fixed at 0, calling this with upper 5 produces the
    ''' same key arguments as the (timeStamp, language, lower, upper) overload called with 0 and 5.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                        ByVal language As Struct_Language,
                                        ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp,
                                    agent:=Nothing,
                                    conversationType:=ConversationType.Undefined,
                                    skill:=Nothing,
                                    language:=language,
                                    lower:=0,
                                    upper:=upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent and conversation type: skill and language stay Nothing and lower is 0. The
    ''' agent value is passed through without any check here, so whatever the key and
    ''' getConversationResultData do with it decides what is selected.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                        ByVal agent As Struct_Agent,
                                        ByVal conversationType As ConversationType,
                                        ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp,
                                   agent:=agent,
                                   conversationType:=conversationType,
                                   skill:=Nothing,
                                   language:=Nothing,
                                   lower:=0,
                                   upper:=upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent and skill: conversation type is ConversationType.Undefined and language is
    ''' Nothing, range starts at 0. This and every other overload with an agent but no conversation
    ''' type use that same Undefined value, so their keys line up.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                         ByVal agent As Struct_Agent,
                                         ByVal skill As Struct_Skill,
                                         ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp,
                                   agent:=agent,
                                   conversationType:=ConversationType.Undefined,
                                   skill:=skill,
                                   language:=Nothing,
                                   lower:=0,
                                   upper:=upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent, skill and language, leaving only conversation type at
    ''' ConversationType.Undefined and lower at 0. Of the overloads that take an upper bound without
    ''' a lower bound, this one carries the most filters.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                         ByVal agent As Struct_Agent,
                                         ByVal skill As Struct_Skill,
                                         ByVal language As Struct_Language,
                                         ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp,
                                 agent:=agent,
                                 conversationType:=ConversationType.Undefined,
                                 skill:=skill,
                                 language:=language,
                                 lower:=0,
                                 upper:=upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent and language: skill is Nothing and conversation type is
    ''' ConversationType.Undefined. The range handed on is (0, upper), as in every overload that
    ''' takes no lower argument.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                     ByVal agent As Struct_Agent,
                                     ByVal language As Struct_Language,
                                     ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp,
                                 agent:=agent,
                                 conversationType:=ConversationType.Undefined,
                                 skill:=Nothing,
                                 language:=language,
                                 lower:=0,
                                 upper:=upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent, conversation type and skill: only language is left as Nothing, plus lower
    ''' 0. Argument order here is agent before conversation type before skill, matching the
    ''' parameter order of the core method.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                        ByVal agent As Struct_Agent,
                                        ByVal conversationType As ConversationType,
                                        ByVal skill As Struct_Skill,
                                        ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp,
                                   agent:=agent,
                                   conversationType:=conversationType,
                                   skill:=skill,
                                   language:=Nothing,
                                   lower:=0,
                                   upper:=upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent, conversation type and language: skill goes through as Nothing and lower
    ''' as 0. A call with upper 20 is computed and cached under the range (0, 20).
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                     ByVal agent As Struct_Agent,
                                     ByVal conversationType As ConversationType,
                                     ByVal language As Struct_Language,
                                     ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp,
                                 agent:=agent,
                                 conversationType:=conversationType,
                                 skill:=Nothing,
                                 language:=language,
                                 lower:=0,
                                 upper:=upper)
    End Function

    ''' <summary>
    ''' Time stamp, conversation type and skill without an agent: agent and language are Nothing,
    ''' lower 0. Agent Nothing is the same fill-in used by all overloads that omit the agent.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                         ByVal conversationType As ConversationType,
                                         ByVal skill As Struct_Skill,
                                         ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp,
                                    agent:=Nothing,
                                    conversationType:=conversationType,
                                    skill:=skill,
                                    language:=Nothing,
                                    lower:=0,
                                    upper:=upper)
    End Function

    ''' <summary>
    ''' Time stamp, conversation type, skill and language: agent is the only filter left as Nothing,
    ''' and lower is 0.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                     ByVal conversationType As ConversationType,
                                     ByVal skill As Struct_Skill,
                                     ByVal language As Struct_Language,
                                     ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp,
                                agent:=Nothing,
                                conversationType:=conversationType,
                                skill:=skill,
                                language:=language,
                                lower:=0,
                                upper:=upper)
    End Function

    ''' <summary>
    ''' Time stamp, conversation type and language: agent and skill are Nothing, lower 0. Passing
    ''' the same filters through the five-argument (timeStamp, conversationType, language, lower,
    ''' upper) overload with lower 0 reaches the same key arguments.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                         ByVal conversationType As ConversationType,
                                         ByVal language As Struct_Language,
                                         ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp,
                                    agent:=Nothing,
                                    conversationType:=conversationType,
                                    skill:=Nothing,
                                    language:=language,
                                    lower:=0,
                                    upper:=upper)
    End Function

    ''' <summary>
    ''' Time stamp, skill and language: agent is Nothing, conversation type is
    ''' ConversationType.Undefined, lower is 0.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                     ByVal skill As Struct_Skill,
                                     ByVal language As Struct_Language,
                                     ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp,
                                agent:=Nothing,
                                conversationType:=ConversationType.Undefined,
                                skill:=skill,
                                language:=language,
                                lower:=0,
                                upper:=upper)
    End Function

    ''' <summary>
    ''' From here the overloads take no time stamp and pass timeStamp as Nothing. Agent and
    ''' conversation type are given, skill and language are Nothing, range is (0, upper).
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal agent As Struct_Agent,
                                       ByVal conversationType As ConversationType,
                                       ByVal upper As Integer) As Integer
        ' The named timeStamp:=Nothing is the only difference from the matching timed overload, so
        ' timed and untimed calls always produce distinct key arguments and separate cache entries
        ' whenever the time stamp passed there is not Nothing.
        Return MinUniqueQuickPicked(timeStamp:=Nothing,
                                    agent:=agent,
                                    conversationType:=conversationType,
                                    skill:=Nothing,
                                    language:=Nothing,
                                    lower:=0,
                                    upper:=upper)
    End Function

    ''' <summary>
    ''' Agent and skill without a time stamp: conversation type is ConversationType.Undefined,
    ''' language Nothing, lower 0.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal agent As Struct_Agent,
                                         ByVal skill As Struct_Skill,
                                         ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp:=Nothing,
                                    agent:=agent,
                                    conversationType:=ConversationType.Undefined,
                                    skill:=skill,
                                    language:=Nothing,
                                    lower:=0,
                                    upper:=upper)
    End Function

    ''' <summary>
    ''' Agent and language without a time stamp: skill is Nothing, conversation type is
    ''' ConversationType.Undefined, and the range is (0, upper).
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal agent As Struct_Agent,
                                     ByVal language As Struct_Language,
                                     ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp:=Nothing,
                                agent:=agent,
                                conversationType:=ConversationType.Undefined,
                                skill:=Nothing,
                                language:=language,
                                lower:=0,
                                upper:=upper)
    End Function

    ''' <summary>
    ''' Agent, skill and language without a time stamp: conversation type is
    ''' ConversationType.Undefined and lower 0. Same key arguments as the (agent, skill, language,
    ''' lower, upper) overload with lower 0.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal agent As Struct_Agent,
                                         ByVal skill As Struct_Skill,
                                         ByVal language As Struct_Language,
                                         ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp:=Nothing,
                                agent:=agent,
                                conversationType:=ConversationType.Undefined,
                                skill:=skill,
                                language:=language,
                                lower:=0,
                                upper:=upper)
    End Function

    ''' <summary>
    ''' Agent, conversation type and skill, untimed: language is Nothing and lower 0.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal agent As Struct_Agent,
                                     ByVal conversationType As ConversationType,
                                     ByVal skill As Struct_Skill,
                                     ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp:=Nothing,
                                    agent:=agent,
                                    conversationType:=conversationType,
                                    skill:=skill,
                                    language:=Nothing,
                                    lower:=0,
                                    upper:=upper)
    End Function

    ''' <summary>
    ''' Agent, conversation type and language, untimed: skill is Nothing, range starts at 0.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal agent As Struct_Agent,
                                     ByVal conversationType As ConversationType,
                                     ByVal language As Struct_Language,
                                     ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp:=Nothing,
                                agent:=agent,
                                conversationType:=conversationType,
                                skill:=Nothing,
                                language:=language,
                                lower:=0,
                                upper:=upper)
    End Function

    ''' <summary>
    ''' All four filters except the time stamp, which goes through as Nothing; lower is 0. This is
    ''' the widest filter set among the untimed overloads without a lower bound.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal agent As Struct_Agent,
                                     ByVal conversationType As ConversationType,
                                     ByVal skill As Struct_Skill,
                                     ByVal language As Struct_Language,
                                     ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp:=Nothing,
                                agent:=agent,
                                conversationType:=conversationType,
                                skill:=skill,
                                language:=language,
                                lower:=0,
                                upper:=upper)
    End Function

    ''' <summary>
    ''' Conversation type and skill, no time stamp and no agent: both go through as Nothing along
    ''' with language, and lower is 0.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal conversationType As ConversationType,
                                         ByVal skill As Struct_Skill,
                                         ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp:=Nothing,
                                    agent:=Nothing,
                                    conversationType:=conversationType,
                                    skill:=skill,
                                    language:=Nothing,
                                    lower:=0,
                                    upper:=upper)
    End Function

    ''' <summary>
    ''' Conversation type and language only: time stamp, agent and skill are Nothing, lower 0.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal conversationType As ConversationType,
                                     ByVal language As Struct_Language,
                                     ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp:=Nothing,
                                agent:=Nothing,
                                conversationType:=conversationType,
                                skill:=Nothing,
                                language:=language,
                                lower:=0,
                                upper:=upper)
    End Function

    ''' <summary>
    ''' Conversation type, skill and language: time stamp and agent are Nothing. With upper 3 the
    ''' core method is asked for the range (0, 3).
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal conversationType As ConversationType,
                                     ByVal skill As Struct_Skill,
                                     ByVal language As Struct_Language,
                                     ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp:=Nothing,
                                agent:=Nothing,
                                conversationType:=conversationType,
                                skill:=skill,
                                language:=language,
                                lower:=0,
                                upper:=upper)
    End Function

    ''' <summary>
    ''' Skill and language only: conversation type falls back to ConversationType.Undefined, time
    ''' stamp and agent to Nothing, lower to 0.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal skill As Struct_Skill,
                                     ByVal language As Struct_Language,
                                     ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp:=Nothing,
                                agent:=Nothing,
                                conversationType:=ConversationType.Undefined,
                                skill:=skill,
                                language:=language,
                                lower:=0,
                                upper:=upper)
    End Function

    ''' <summary>
    ''' Agent alone with an upper bound: every other filter takes its fill-in value and lower is 0.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal agent As Struct_Agent,
                                        ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp:=Nothing,
                                    agent:=agent,
                                    conversationType:=ConversationType.Undefined,
                                    skill:=Nothing,
                                    language:=Nothing,
                                    lower:=0,
                                    upper:=upper)
    End Function

    ''' <summary>
    ''' Conversation type alone with an upper bound. Its first parameter is a ConversationType, so a
    ''' ConversationType argument matches this overload exactly, while an Integer first argument
    ''' matches the (lower, upper) overload exactly.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal conversationType As ConversationType,
                                        ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp:=Nothing,
                                    agent:=Nothing,
                                    conversationType:=conversationType,
                                    skill:=Nothing,
                                    language:=Nothing,
                                    lower:=0,
                                    upper:=upper)
    End Function

    ''' <summary>
    ''' Skill alone with an upper bound: all other filters take their fill-in values and lower is 0.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal skill As Struct_Skill,
                                        ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp:=Nothing,
                                    agent:=Nothing,
                                    conversationType:=ConversationType.Undefined,
                                    skill:=skill,
                                    language:=Nothing,
                                    lower:=0,
                                    upper:=upper)
    End Function

    ''' <summary>
    ''' Language alone with an upper bound: all other filters take their fill-in values and lower is
    ''' 0.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal language As Struct_Language,
                                        ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp:=Nothing,
                                    agent:=Nothing,
                                    conversationType:=ConversationType.Undefined,
                                    skill:=Nothing,
                                    language:=language,
                                    lower:=0,
                                    upper:=upper)
    End Function

    ''' <summary>
    ''' Only a range, no filters: time stamp, agent, skill and language are Nothing and conversation
    ''' type is ConversationType.Undefined. Calling it with (2, 8) computes the minimum of each
    ''' matching histogram's MinUniqueQuickPicked(2, 8) and caches it under that range alone.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp:=Nothing,
                                    agent:=Nothing,
                                    conversationType:=ConversationType.Undefined,
                                    skill:=Nothing,
                                    language:=Nothing,
                                    lower:=lower,
                                    upper:=upper)
    End Function

    ''' <summary>
    ''' Time stamp plus an explicit range. Both range arguments are Integers, so a call with an
    ''' Integer in the second position matches this overload exactly, while a ConversationType in
    ''' that position matches the (timeStamp, conversationType, upper) overload.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                        ByVal lower As Integer,
                                        ByVal upper As Integer) As Integer
        ' No checks are made on lower or upper; the values, including a lower larger than upper,
        ' pass unchanged into the key and to each histogram.
        Return MinUniqueQuickPicked(timeStamp,
                                    agent:=Nothing,
                                    conversationType:=ConversationType.Undefined,
                                    skill:=Nothing,
                                    language:=Nothing,
                                    lower:=lower,
                                    upper:=upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent and an explicit range: conversation type is ConversationType.Undefined,
    ''' skill and language Nothing.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                     ByVal agent As Struct_Agent,
                                     ByVal lower As Integer,
                                     ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp,
                                   agent:=agent,
                                   conversationType:=ConversationType.Undefined,
                                   skill:=Nothing,
                                   language:=Nothing,
                                   lower:=lower,
                                   upper:=upper)
    End Function

    ''' <summary>
    ''' Time stamp, conversation type and an explicit range: agent, skill and language are Nothing.
    ''' With lower 0 this is the same as the three-argument (timeStamp, conversationType, upper)
    ''' overload.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                        ByVal conversationType As ConversationType,
                                        ByVal lower As Integer,
                                        ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp,
                                    agent:=Nothing,
                                    conversationType:=conversationType,
                                    skill:=Nothing,
                                    language:=Nothing,
                                    lower:=lower,
                                    upper:=upper)
    End Function

    ''' <summary>
    ''' Time stamp, skill and an explicit range; the other three filters take their fill-in values.
    ''' The named timeStamp:=timeStamp is equivalent to the positional form used by neighbouring
    ''' overloads.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                     ByVal skill As Struct_Skill,
                                     ByVal lower As Integer,
                                     ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp:=timeStamp,
                                        agent:=Nothing,
                                        conversationType:=ConversationType.Undefined,
                                        skill:=skill,
                                        language:=Nothing,
                                        lower:=lower,
                                        upper:=upper)
    End Function

    ''' <summary>
    ''' Time stamp, language and an explicit range; agent and skill are Nothing and conversation
    ''' type is ConversationType.Undefined.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal timeStamp As TimeStamp,
            ByVal language As Struct_Language,
            ByVal lower As Integer,
            ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp:=timeStamp,
                                        agent:=Nothing,
                                        conversationType:=ConversationType.Undefined,
                                        skill:=Nothing,
                                        language:=language,
                                        lower:=lower,
                                        upper:=upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent, conversation type and an explicit range: skill and language are Nothing.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                     ByVal agent As Struct_Agent,
                                     ByVal conversationType As ConversationType,
                                     ByVal lower As Integer,
                                     ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp:=timeStamp,
                                    agent:=agent,
                                    conversationType:=conversationType,
                                    skill:=Nothing,
                                    language:=Nothing,
                                    lower:=lower,
                                    upper:=upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent, skill and an explicit range: conversation type is
    ''' ConversationType.Undefined, language Nothing.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                     ByVal agent As Struct_Agent,
                                     ByVal skill As Struct_Skill,
                                     ByVal lower As Integer,
                                     ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp:=timeStamp,
                                        agent:=agent,
                                        conversationType:=ConversationType.Undefined,
                                        skill:=skill,
                                        language:=Nothing,
                                        lower:=lower,
                                        upper:=upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent, skill, language and a range; only conversation type takes its fill-in
    ''' value. A call with range (1, 4) and one with (0, 4) are cached separately because both
    ''' bounds are part of the key.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                         ByVal agent As Struct_Agent,
                                         ByVal skill As Struct_Skill,
                                         ByVal language As Struct_Language,
                                         ByVal lower As Integer,
                                         ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp:=timeStamp,
                                    agent:=agent,
                                    conversationType:=ConversationType.Undefined,
                                    skill:=skill,
                                    language:=language,
                                    lower:=lower,
                                    upper:=upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent, language and an explicit range: skill is Nothing and conversation type
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                     ByVal agent As Struct_Agent,
                                     ByVal language As Struct_Language,
                                     ByVal lower As Integer,
                                     ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp,
                                 agent:=agent,
                                 conversationType:=ConversationType.Undefined,
                                 skill:=Nothing,
                                 language:=language,
                                 lower:=lower,
                                 upper:=upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent, conversation type, skill and a range: language is the only filter left as
    ''' Nothing.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                        ByVal agent As Struct_Agent,
                                        ByVal conversationType As ConversationType,
                                        ByVal skill As Struct_Skill,
                                        ByVal lower As Integer,
                                        ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp,
                                    agent:=agent,
                                    conversationType:=conversationType,
                                    skill:=skill,
                                    language:=Nothing,
                                    lower:=lower,
                                    upper:=upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent, conversation type, language and a range: skill is the only filter left as
    ''' Nothing.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                     ByVal agent As Struct_Agent,
                                     ByVal conversationType As ConversationType,
                                     ByVal language As Struct_Language,
                                     ByVal lower As Integer,
                                     ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp,
                                    agent:=agent,
                                    conversationType:=conversationType,
                                    skill:=Nothing,
                                    language:=language,
                                    lower:=lower,
                                    upper:=upper)
    End Function

    ''' <summary>
    ''' Time stamp, conversation type, skill and a range: agent and language are Nothing.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                     ByVal conversationType As ConversationType,
                                     ByVal skill As Struct_Skill,
                                     ByVal lower As Integer,
                                     ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp:=timeStamp,
                                agent:=Nothing,
                                conversationType:=conversationType,
                                skill:=skill,
                                language:=Nothing,
                                lower:=lower,
                                upper:=upper)
    End Function

    ''' <summary>
    ''' Time stamp, conversation type, skill, language and a range: agent alone is Nothing.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                     ByVal conversationType As ConversationType,
                                     ByVal skill As Struct_Skill,
                                     ByVal language As Struct_Language,
                                     ByVal lower As Integer,
                                     ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp:=timeStamp,
                                        agent:=Nothing,
                                        conversationType:=conversationType,
                                        skill:=skill,
                                        language:=language,
                                        lower:=lower,
                                        upper:=upper)
    End Function

    ''' <summary>
    ''' Time stamp, conversation type, language and a range: agent and skill are Nothing.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                     ByVal conversationType As ConversationType,
                                     ByVal language As Struct_Language,
                                     ByVal lower As Integer,
                                     ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp,
                                    agent:=Nothing,
                                    conversationType:=conversationType,
                                    skill:=Nothing,
                                    language:=language,
                                    lower:=lower,
                                    upper:=upper)
    End Function

    ''' <summary>
    ''' Time stamp, skill, language and a range: agent is Nothing and conversation type
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                     ByVal skill As Struct_Skill,
                                     ByVal language As Struct_Language,
                                     ByVal lower As Integer,
                                     ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp,
                                agent:=Nothing,
                                conversationType:=ConversationType.Undefined,
                                skill:=skill,
                                language:=language,
                                lower:=lower,
                                upper:=upper)
    End Function

    ''' <summary>
    ''' Untimed overloads with an explicit range start here; timeStamp goes through as Nothing.
    ''' Agent and conversation type are given, skill and language are Nothing.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal agent As Struct_Agent,
                                     ByVal conversationType As ConversationType,
                                     ByVal lower As Integer,
                                     ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp:=Nothing,
                                    agent:=agent,
                                    conversationType:=conversationType,
                                    skill:=Nothing,
                                    language:=Nothing,
                                    lower:=lower,
                                    upper:=upper)
    End Function

    ''' <summary>
    ''' Agent, skill and a range without a time stamp: conversation type is
    ''' ConversationType.Undefined and language Nothing.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal agent As Struct_Agent,
                                         ByVal skill As Struct_Skill,
                                         ByVal lower As Integer,
                                         ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp:=Nothing,
                                    agent:=agent,
                                    conversationType:=ConversationType.Undefined,
                                    skill:=skill,
                                    language:=Nothing,
                                    lower:=lower,
                                    upper:=upper)
    End Function

    ''' <summary>
    ''' Agent, language and a range without a time stamp: skill is Nothing and conversation type
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal agent As Struct_Agent,
                                     ByVal language As Struct_Language,
                                     ByVal lower As Integer,
                                     ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp:=Nothing,
                                agent:=agent,
                                conversationType:=ConversationType.Undefined,
                                skill:=Nothing,
                                language:=language,
                                lower:=lower,
                                upper:=upper)
    End Function

    ''' <summary>
    ''' Agent, skill, language and a range, untimed: conversation type is
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal agent As Struct_Agent,
                                     ByVal skill As Struct_Skill,
                                     ByVal language As Struct_Language,
                                     ByVal lower As Integer,
                                     ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp:=Nothing,
                                agent:=agent,
                                conversationType:=ConversationType.Undefined,
                                skill:=skill,
                                language:=language,
                                lower:=lower,
                                upper:=upper)
    End Function

    ''' <summary>
    ''' Agent, conversation type, skill and a range, untimed: language is Nothing.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal agent As Struct_Agent,
                                     ByVal conversationType As ConversationType,
                                     ByVal skill As Struct_Skill,
                                     ByVal lower As Integer,
                                     ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp:=Nothing,
                                    agent:=agent,
                                    conversationType:=conversationType,
                                    skill:=skill,
                                    language:=Nothing,
                                    lower:=lower,
                                    upper:=upper)
    End Function

    ''' <summary>
    ''' Agent, conversation type, language and a range, untimed: skill is Nothing.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal agent As Struct_Agent,
                                     ByVal conversationType As ConversationType,
                                     ByVal language As Struct_Language,
                                     ByVal lower As Integer,
                                     ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp:=Nothing,
                                agent:=agent,
                                conversationType:=conversationType,
                                skill:=Nothing,
                                language:=language,
                                lower:=lower,
                                upper:=upper)
    End Function

    ''' <summary>
    ''' Every argument of the core method except the time stamp, which is Nothing. Apart from that
    ''' value it forwards all of its own arguments unchanged.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal agent As Struct_Agent,
                                     ByVal conversationType As ConversationType,
                                     ByVal skill As Struct_Skill,
                                     ByVal language As Struct_Language,
                                     ByVal lower As Integer,
                                     ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp:=Nothing,
                                agent:=agent,
                                conversationType:=conversationType,
                                skill:=skill,
                                language:=language,
                                lower:=lower,
                                upper:=upper)
    End Function

    ''' <summary>
    ''' Conversation type, skill and a range: time stamp, agent and language are Nothing.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal conversationType As ConversationType,
                                     ByVal skill As Struct_Skill,
                                     ByVal lower As Integer,
                                     ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp:=Nothing,
                                    agent:=Nothing,
                                    conversationType:=conversationType,
                                    skill:=skill,
                                    language:=Nothing,
                                    lower:=lower,
                                    upper:=upper)
    End Function

    ''' <summary>
    ''' Conversation type, language and a range: time stamp, agent and skill are Nothing.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal conversationType As ConversationType,
                                     ByVal language As Struct_Language,
                                     ByVal lower As Integer,
                                     ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp:=Nothing,
                                agent:=Nothing,
                                conversationType:=conversationType,
                                skill:=Nothing,
                                language:=language,
                                lower:=lower,
                                upper:=upper)
    End Function

    ''' <summary>
    ''' Conversation type, skill, language and a range: time stamp and agent are Nothing.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal conversationType As ConversationType,
                                     ByVal skill As Struct_Skill,
                                     ByVal language As Struct_Language,
                                     ByVal lower As Integer,
                                     ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp:=Nothing,
                                agent:=Nothing,
                                conversationType:=conversationType,
                                skill:=skill,
                                language:=language,
                                lower:=lower,
                                upper:=upper)
    End Function

    ''' <summary>
    ''' Skill, language and a range: time stamp and agent are Nothing and conversation type is
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal skill As Struct_Skill,
                                     ByVal language As Struct_Language,
                                     ByVal lower As Integer,
                                     ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp:=Nothing,
                                agent:=Nothing,
                                conversationType:=ConversationType.Undefined,
                                skill:=skill,
                                language:=language,
                                lower:=lower,
                                upper:=upper)
    End Function

    ''' <summary>
    ''' Agent and a range: all other filters take their fill-in values. With lower 0 it passes the
    ''' same arguments as the (agent, upper) overload.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal agent As Struct_Agent,
                                        ByVal lower As Integer,
                                         ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp:=Nothing,
                                    agent:=agent,
                                    conversationType:=ConversationType.Undefined,
                                    skill:=Nothing,
                                    language:=Nothing,
                                    lower:=lower,
                                    upper:=upper)
    End Function

    ''' <summary>
    ''' Conversation type and a range; the rest take their fill-in values. A call with lower 0 and
    ''' upper 10 passes the same arguments as the (conversationType, upper) overload with 10.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal conversationType As ConversationType,
                                        ByVal lower As Integer,
                                        ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp:=Nothing,
                                    agent:=Nothing,
                                    conversationType:=conversationType,
                                    skill:=Nothing,
                                    language:=Nothing,
                                    lower:=lower,
                                    upper:=upper)
    End Function

    ''' <summary>
    ''' Skill and a range; time stamp, agent and language are Nothing and conversation type is
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal skill As Struct_Skill,
                                        ByVal lower As Integer,
                                         ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp:=Nothing,
                                    agent:=Nothing,
                                    conversationType:=ConversationType.Undefined,
                                    skill:=skill,
                                    language:=Nothing,
                                    lower:=lower,
                                    upper:=upper)
    End Function

    ''' <summary>
    ''' Language and a range; the other four filters take their fill-in values.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal language As Struct_Language,
                                        ByVal lower As Integer,
                                        ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp:=Nothing,
                                    agent:=Nothing,
                                    conversationType:=ConversationType.Undefined,
                                    skill:=Nothing,
                                    language:=language,
                                    lower:=lower,
                                     upper:=upper)
    End Function

    ''' <summary>
    ''' Every MinUniqueQuickPicked overload ends here. The parameter spelled ConversationType has
    ''' the same name as its enum type under Visual Basic's case-insensitive naming; inside this
    ''' method that name refers to the argument, which is what goes into the key. The result is
    ''' computed only on a cache miss; otherwise the stored value is returned.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                    ByVal agent As Struct_Agent,
                                    ByVal ConversationType As ConversationType,
                                    ByVal skill As Struct_Skill,
                                    ByVal language As Struct_Language,
                                    ByVal lower As Integer,
                                    ByVal upper As Integer) As Integer

        ' The key holds all five filters and both range bounds, so calls differing only in range,
        ' for example (0, 5) against (1, 5), get separate entries and separate computations. The
        ' same key object is later handed to getConversationResultData, so the entries aggregated
        ' on a miss are those selected by exactly the arguments the result is cached under.
        Dim cacheKey As RealtimeAgentConversationStatisticsKey = New RealtimeAgentConversationStatisticsKey(
                timeStamp,
                agent,
                ConversationType,
                skill,
                language,
                lower,
                upper
                )

        ' Stays 0 unless TryGetValue fills it through its ByRef argument on a hit; on a miss it is
        ' assigned below before being stored.
        Dim Result As Integer

        ' A hit skips all work. This method never removes or refreshes an entry, so once a value
        ' is stored it is returned as is for every later call whose key the cache treats as equal,
        ' whatever getConversationResultData would return by then.
        If Not MinUniqueQuickPickedResults.TryGetValue(cacheKey, Result) Then

            ' The selected entries are used as key/value pairs whose Value exposes a
            ' ConversationHistogram; only Count and those histograms are read here.
            Dim ConversationResultData = getConversationResultData(cacheKey)

            ' The guard matters because LINQ Min over an empty sequence of Integer throws
            ' InvalidOperationException; with no entries the result is set to 0 instead.
            If ConversationResultData.Count > 0 Then
                ' Each entry's histogram works out its own MinUniqueQuickPicked for the same lower
                ' and upper, and the smallest of those is kept. Example: three entries whose
                ' histograms return 4, 2 and 7 for the range (0, 10) give Result 2, which is then
                ' cached under the key.
                Result = ConversationResultData.Min(Function(y) y.Value.ConversationHistogram.MinUniqueQuickPicked(lower, upper))
            Else
                ' An empty selection yields 0, which cannot be told apart from a genuine minimum
                ' of 0 and is cached the same way, so the key keeps answering 0 on later calls.
                Result = 0
            End If

            ' Stores the value on a miss. The update delegate ignores oldValue and returns this
            ' call's Result, so a value another thread stored for the same key after this thread's
            ' TryGetValue is overwritten. Two threads missing at once both compute, each returns
            ' its own Result, and the AddOrUpdate that runs last decides what stays cached.
            MinUniqueQuickPickedResults.AddOrUpdate(cacheKey, Result, Function(key, oldValue) Result)

        End If

        ' The caller gets the same Integer whether it came from the cache or was just computed and
        ' cannot tell which.
        Return Result

    End Function

#End Region

#Region "Average quick pick results"

    ''' <summary>
    ''' No filters at all: time stamp, agent, skill and language are Nothing and conversation type
    ''' is ConversationType.Undefined. Unlike the MinUniqueQuickPicked overloads, no
    ''' AverageUniqueQuickPicked overload here takes a range; each passes lower 0 and upper
    ''' Integer.MaxValue, the widest non-negative Integer range.
    ''' </summary>
    Public Function AverageUniqueQuickPicked() As Double
        Return AverageUniqueQuickPicked(timeStamp:=Nothing,
                                            agent:=Nothing,
                                            conversationType:=ConversationType.Undefined,
                                            skill:=Nothing,
                                            language:=Nothing,
                                            lower:=0,
                                            upper:=Integer.MaxValue)
    End Function


    ''' <summary>
    ''' Time stamp only; every filter takes the same fill-in values the MinUniqueQuickPicked
    ''' overloads use, with the range 0 to Integer.MaxValue.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal timeStamp As TimeStamp
                                             ) As Double
        Return AverageUniqueQuickPicked(timeStamp,
                                            agent:=Nothing,
                                            conversationType:=ConversationType.Undefined,
                                            skill:=Nothing,
                                            language:=Nothing,
                                            lower:=0,
             upper:=Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and agent: conversation type is ConversationType.Undefined, skill and language
    ''' Nothing, range 0 to Integer.MaxValue.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                ByVal agent As Struct_Agent
                                 ) As Double
        Return AverageUniqueQuickPicked(timeStamp,
                                            agent:=agent,
                                            conversationType:=ConversationType.Undefined,
                                            skill:=Nothing,
                                            language:=Nothing,
                                            lower:=0,
             upper:=Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and conversation type: agent, skill and language are Nothing and the range is 0
    ''' to Integer.MaxValue.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                            ByVal conversationType As ConversationType
                                 ) As Double
        Return AverageUniqueQuickPicked(timeStamp,
                                            agent:=Nothing,
                                            conversationType:=conversationType,
                                            skill:=Nothing,
                                            language:=Nothing,
                                            lower:=0,
             upper:=Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and skill: agent and language are Nothing and conversation type is
    ''' ConversationType.Undefined over the full range.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                             ByVal skill As Struct_Skill) As Double
        Return AverageUniqueQuickPicked(timeStamp,
                                            agent:=Nothing,
                                            conversationType:=ConversationType.Undefined,
                                            skill:=skill,
                                            language:=Nothing,
                                            lower:=0,
                                             upper:=Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and language: agent and skill are Nothing and conversation type is
    ''' ConversationType.Undefined, range 0 to Integer.MaxValue.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                                 ByVal language As Struct_Language) As Double
        Return AverageUniqueQuickPicked(timeStamp,
                                            agent:=Nothing,
                                            conversationType:=ConversationType.Undefined,
                                            skill:=Nothing,
                                            language:=language,
                                            lower:=0,
                                             upper:=Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, agent and conversation type: skill and language are Nothing, full range.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                ByVal agent As Struct_Agent,
                            ByVal conversationType As ConversationType
                                 ) As Double
        Return AverageUniqueQuickPicked(timeStamp,
                                            agent:=agent,
                                            conversationType:=conversationType,
                                            skill:=Nothing,
                                            language:=Nothing,
                                            lower:=0,
             upper:=Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, agent and skill: conversation type is ConversationType.Undefined and language
    ''' Nothing, full range.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                              ByVal agent As Struct_Agent,
                                              ByVal skill As Struct_Skill) As Double
        Return AverageUniqueQuickPicked(timeStamp,
                                            agent:=agent,
                                            conversationType:=ConversationType.Undefined,
                                            skill:=skill,
                                            language:=Nothing,
                                            lower:=0,
                                             upper:=Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, agent, skill and language: conversation type alone takes
    ''' ConversationType.Undefined, with the range 0 to Integer.MaxValue.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                             ByVal agent As Struct_Agent,
                                             ByVal skill As Struct_Skill,
                                 ByVal language As Struct_Language) As Double
        Return AverageUniqueQuickPicked(timeStamp,
                                            agent:=agent,
                                            conversationType:=ConversationType.Undefined,
                                            skill:=skill,
                                            language:=language,
                                            lower:=0,
                                             upper:=Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, agent and language: skill is Nothing and conversation type
    ''' ConversationType.Undefined, full range.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                           ByVal agent As Struct_Agent,
                                           ByVal language As Struct_Language) As Double
        Return AverageUniqueQuickPicked(timeStamp,
                                            agent:=agent,
                                            conversationType:=ConversationType.Undefined,
                                            skill:=Nothing,
                                            language:=language,
                                            lower:=0,
                                             upper:=Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, agent, conversation type and skill: language is Nothing, full range.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                             ByVal agent As Struct_Agent,
                                             ByVal conversationType As ConversationType,
                                             ByVal skill As Struct_Skill) As Double
        Return AverageUniqueQuickPicked(timeStamp,
                                            agent:=agent,
                                            conversationType:=conversationType,
                                            skill:=skill,
                                            language:=Nothing,
                                            lower:=0,
                                             upper:=Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, agent, conversation type and language: skill is Nothing, full range.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                           ByVal agent As Struct_Agent,
                                             ByVal conversationType As ConversationType,
                                             ByVal language As Struct_Language) As Double
        Return AverageUniqueQuickPicked(timeStamp,
                                            agent:=agent,
                                            conversationType:=conversationType,
                                            skill:=Nothing,
                                            language:=language,
                                            lower:=0,
                                             upper:=Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, conversation type and skill: agent and language are Nothing, range 0 to
    ''' Integer.MaxValue.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                             ByVal conversationType As ConversationType,
                                             ByVal skill As Struct_Skill) As Double
        Return AverageUniqueQuickPicked(timeStamp,
                                            agent:=Nothing,
                                            conversationType:=conversationType,
                                            skill:=skill,
                                            language:=Nothing,
                                            lower:=0,
                                             upper:=Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, conversation type, skill and language: agent alone is Nothing, over the full
    ''' range. Every AverageUniqueQuickPicked overload here takes a time stamp except the
    ''' parameterless one, which passes Nothing.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                            ByVal conversationType As ConversationType,
                                            ByVal skill As Struct_Skill,
                                 ByVal language As Struct_Language) As Double
        Return AverageUniqueQuickPicked(timeStamp,
                                            agent:=Nothing,
                                            conversationType:=conversationType,
                                            skill:=skill,
                                            language:=language,
                                            lower:=0,
                                             upper:=Integer.MaxValue)
    End Function

#End Region

End Class
