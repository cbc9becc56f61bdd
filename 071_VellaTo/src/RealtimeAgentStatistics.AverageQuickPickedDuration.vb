' Offers many overloads of AverageQuickPickedDuration, and each one returns, in a single call, the
' result of one seven-argument form. That form takes a time stamp, agent, conversation type,
' skill, language, lower bound and upper bound, always in that order. Any argument a caller leaves
' out is filled with a fixed default: Nothing for the time stamp, agent, skill and language,
' ConversationType.Undefined for the type, 0 for the lower bound and Int32.MaxValue for the upper
' bound. The overloads come in three groups: ones without bounds, ones taking only an upper bound,
' and ones taking both bounds. No overload keeps state or orders calls, so changing the
' seven-argument signature means updating every forwarding line here.
Imports wellevex.ConversationOutcomeHandling
Imports wellevex.Messaging.MessageBase
Imports ProtoBuf

Partial Public Class RealtimeAgentStatistics
#Region "Properties & Methods"

#Region "Agents"

    ''' <summary>
    ''' With only a time stamp, every other slot gets its default. The bound pair forwarded is 0 and
    ''' Int32.MaxValue (2147483647), the widest range an Int32 allows when it starts from zero.
    ''' </summary>
    Public Function AverageQuickPickedDuration(timeStamp As TimeStamp) As TimeSpan
        Return AverageQuickPickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' The agent fills the second slot, and the type stays ConversationType.Undefined. This call
    ''' differs from the time-stamp-only form above only in that slot.
    ''' </summary>
    Public Function AverageQuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent) As TimeSpan
        Return AverageQuickPickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' A ConversationType argument binds here. A plain Int32 binds instead to the
    ''' time-stamp-and-upper overload further down, because that one matches exactly. For example,
    ''' passing a time stamp and 30 forwards 30 as the upper bound, not as a conversation type.
    ''' </summary>
    Public Function AverageQuickPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType) As TimeSpan
        Return AverageQuickPickedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' The caller passes the skill second, but it is forwarded in the fourth slot, after the
    ''' conversation type, so the target's fixed order holds whatever order the overload's own
    ''' parameters use.
    ''' </summary>
    Public Function AverageQuickPickedDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return AverageQuickPickedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' The language always travels in the fifth slot, just before the two bounds. Skill and agent
    ''' are left as Nothing.
    ''' </summary>
    Public Function AverageQuickPickedDuration(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return AverageQuickPickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Both the agent and an explicit conversation type are forwarded. Skill and language stay
    ''' Nothing and the bounds stay 0 to Int32.MaxValue.
    ''' </summary>
    Public Function AverageQuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType) As TimeSpan
        Return AverageQuickPickedDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' The conversation type is fixed to ConversationType.Undefined here, because this overload has
    ''' no type parameter. A caller needing agent, skill and a type uses the four-argument form a
    ''' few overloads below.
    ''' </summary>
    Public Function AverageQuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return AverageQuickPickedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Three of the four optional slots are filled. Only the conversation type falls back to
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Function AverageQuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return AverageQuickPickedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Skill is skipped with Nothing so that the language lands in the fifth slot and not the
    ''' fourth.
    ''' </summary>
    Public Function AverageQuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return AverageQuickPickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' The agent, type and skill are forwarded unchanged. Language is the only content slot left as
    ''' Nothing.
    ''' </summary>
    Public Function AverageQuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return AverageQuickPickedDuration(timeStamp, agent, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' This mirrors the overload above, but the language is forwarded in place of the skill, and
    ''' the skill slot gets Nothing.
    ''' </summary>
    Public Function AverageQuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return AverageQuickPickedDuration(timeStamp, agent, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' With no agent parameter, the second slot receives Nothing while the time stamp, type and
    ''' skill pass through in their own slots.
    ''' </summary>
    Public Function AverageQuickPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return AverageQuickPickedDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' The agent is the only content slot given Nothing. Every other argument the caller supplies
    ''' is forwarded as is.
    ''' </summary>
    Public Function AverageQuickPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return AverageQuickPickedDuration(timeStamp, Nothing, conversationType, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' The type and language are forwarded, while the skill between them in the target's order is
    ''' set to Nothing.
    ''' </summary>
    Public Function AverageQuickPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return AverageQuickPickedDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language are both forwarded, and the conversation type drops to
    ''' ConversationType.Undefined because this overload does not take one.
    ''' </summary>
    Public Function AverageQuickPickedDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return AverageQuickPickedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' From here on, the overloads without a time stamp parameter forward Nothing in the first
    ''' slot. Otherwise their argument lists match the time-stamped forms above, so the time stamp
    ''' slot is the only difference between each pair.
    ''' </summary>
    Public Function AverageQuickPickedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType) As TimeSpan
        Return AverageQuickPickedDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' This matches the time-stamped agent-and-skill form except for the first slot. Both pass
    ''' ConversationType.Undefined and the bounds 0 to Int32.MaxValue.
    ''' </summary>
    Public Function AverageQuickPickedDuration(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return AverageQuickPickedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Skill is set to Nothing so the language reaches the fifth slot. The time stamp also receives
    ''' Nothing.
    ''' </summary>
    Public Function AverageQuickPickedDuration(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return AverageQuickPickedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' The agent, skill and language are forwarded, and the type defaults to
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Function AverageQuickPickedDuration(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return AverageQuickPickedDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Only the language and time stamp slots receive Nothing. The bound pair remains 0 to
    ''' Int32.MaxValue.
    ''' </summary>
    Public Function AverageQuickPickedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return AverageQuickPickedDuration(Nothing, agent, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' The language goes in the fifth slot with the skill set to Nothing, in the same way as the
    ''' time-stamped version of this overload.
    ''' </summary>
    Public Function AverageQuickPickedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return AverageQuickPickedDuration(Nothing, agent, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' This is the fullest overload without bounds or a time stamp: four content arguments pass
    ''' straight through and only the time stamp slot is Nothing.
    ''' </summary>
    Public Function AverageQuickPickedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return AverageQuickPickedDuration(Nothing, agent, conversationType, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Both the time stamp and agent slots receive Nothing, while the type and skill fill the third
    ''' and fourth slots.
    ''' </summary>
    Public Function AverageQuickPickedDuration(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return AverageQuickPickedDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' The type and language are forwarded. The time stamp, agent and skill slots between and
    ''' before them all get Nothing.
    ''' </summary>
    Public Function AverageQuickPickedDuration(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return AverageQuickPickedDuration(Nothing, Nothing, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' The type, skill and language fill the last three content slots, and the first two receive
    ''' Nothing.
    ''' </summary>
    Public Function AverageQuickPickedDuration(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return AverageQuickPickedDuration(Nothing, Nothing, conversationType, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Only the skill and language are forwarded, with every other slot at its default, including
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Function AverageQuickPickedDuration(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return AverageQuickPickedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' An agent alone fills the second slot. Both bounds stay at 0 and Int32.MaxValue.
    ''' </summary>
    Public Function AverageQuickPickedDuration(agent As GeneralDefinitions.Struct_Agent) As TimeSpan
        Return AverageQuickPickedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' A value typed as ConversationType binds here, but a plain Int32 argument binds to the
    ''' upper-only overload below. For example, passing 5 forwards 5 as the upper bound.
    ''' </summary>
    Public Function AverageQuickPickedDuration(conversationType As ConversationType) As TimeSpan
        Return AverageQuickPickedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' The skill is forwarded alone in the fourth slot. All the others take their defaults.
    ''' </summary>
    Public Function AverageQuickPickedDuration(skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return AverageQuickPickedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' The language is forwarded alone in the fifth slot, with Nothing in the time stamp, agent and
    ''' skill slots.
    ''' </summary>
    Public Function AverageQuickPickedDuration(language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return AverageQuickPickedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function


    ''' <summary>
    ''' This starts the group that takes only an upper bound, with the lower bound always fixed at
    ''' 0. For example, passing 10 forwards the pair 0 and 10. No overload here checks that the
    ''' upper bound is at least 0, so a negative value such as -1 reaches the target unchanged.
    ''' </summary>
    Public Function AverageQuickPickedDuration(upper As Int32) As TimeSpan
        Return AverageQuickPickedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' The time stamp and upper bound are forwarded. Since a plain Int32 matches this overload
    ''' exactly, passing a time stamp and 45 sets the upper bound to 45, with the lower bound still
    ''' 0.
    ''' </summary>
    Public Function AverageQuickPickedDuration(timeStamp As TimeStamp, upper As Int32) As TimeSpan
        Return AverageQuickPickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' This adds the agent to the time-stamp-and-upper form. The conversation type stays
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Function AverageQuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, upper As Int32) As TimeSpan
        Return AverageQuickPickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Because the type and upper bound have different parameter types, the caller's
    ''' ConversationType goes to the third slot and the Int32 goes to the last.
    ''' </summary>
    Public Function AverageQuickPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, upper As Int32) As TimeSpan
        Return AverageQuickPickedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function AverageQuickPickedDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, upper As Int32) As TimeSpan
        Return AverageQuickPickedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function AverageQuickPickedDuration(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, upper As Int32) As TimeSpan
        Return AverageQuickPickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' This is the upper-bound counterpart of the time stamp, agent and type overload, with the
    ''' only change being that the last slot takes the caller's value instead of Int32.MaxValue.
    ''' </summary>
    Public Function AverageQuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, upper As Int32) As TimeSpan
        Return AverageQuickPickedDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function AverageQuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, upper As Int32) As TimeSpan
        Return AverageQuickPickedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' The skill and language go in the fourth and fifth slots, while the conversation type falls
    ''' back to ConversationType.Undefined and the lower bound to 0.
    ''' </summary>
    Public Function AverageQuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Int32) As TimeSpan
        Return AverageQuickPickedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function AverageQuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, upper As Int32) As TimeSpan
        Return AverageQuickPickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Four content arguments plus the upper bound are forwarded. Only the language and lower bound
    ''' use defaults.
    ''' </summary>
    Public Function AverageQuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Int32) As TimeSpan
        Return AverageQuickPickedDuration(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function AverageQuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Int32) As TimeSpan
        Return AverageQuickPickedDuration(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function AverageQuickPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Int32) As TimeSpan
        Return AverageQuickPickedDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' With no agent parameter, this overload forwards Nothing in the second slot and passes the
    ''' type, skill, language and upper bound through.
    ''' </summary>
    Public Function AverageQuickPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Int32) As TimeSpan
        Return AverageQuickPickedDuration(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Function AverageQuickPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Int32) As TimeSpan
        Return AverageQuickPickedDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function AverageQuickPickedDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Int32) As TimeSpan
        Return AverageQuickPickedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' This starts the upper-bound overloads without a time stamp, which send Nothing in the first
    ''' slot and 0 as the lower bound.
    ''' </summary>
    Public Function AverageQuickPickedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, upper As Int32) As TimeSpan
        Return AverageQuickPickedDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function AverageQuickPickedDuration(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, upper As Int32) As TimeSpan
        Return AverageQuickPickedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function AverageQuickPickedDuration(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, upper As Int32) As TimeSpan
        Return AverageQuickPickedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function AverageQuickPickedDuration(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Int32) As TimeSpan
        Return AverageQuickPickedDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function AverageQuickPickedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Int32) As TimeSpan
        Return AverageQuickPickedDuration(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function AverageQuickPickedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Int32) As TimeSpan
        Return AverageQuickPickedDuration(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' This is the widest overload without a time stamp that still fixes the lower bound: only the
    ''' time stamp slot and the lower bound are filled by defaults.
    ''' </summary>
    Public Function AverageQuickPickedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Int32) As TimeSpan
        Return AverageQuickPickedDuration(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    Public Function AverageQuickPickedDuration(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Int32) As TimeSpan
        Return AverageQuickPickedDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function AverageQuickPickedDuration(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Int32) As TimeSpan
        Return AverageQuickPickedDuration(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function AverageQuickPickedDuration(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Int32) As TimeSpan
        Return AverageQuickPickedDuration(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Function AverageQuickPickedDuration(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Int32) As TimeSpan
        Return AverageQuickPickedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' An agent and an upper bound are forwarded. For example, passing an agent and 3 yields the
    ''' target call with bounds 0 and 3.
    ''' </summary>
    Public Function AverageQuickPickedDuration(agent As GeneralDefinitions.Struct_Agent, upper As Int32) As TimeSpan
        Return AverageQuickPickedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function AverageQuickPickedDuration(conversationType As ConversationType, upper As Int32) As TimeSpan
        Return AverageQuickPickedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function AverageQuickPickedDuration(skill As GeneralDefinitions.Struct_Skill, upper As Int32) As TimeSpan
        Return AverageQuickPickedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' This is the last upper-only overload: the language is forwarded in the fifth slot and the
    ''' upper bound in the seventh.
    ''' </summary>
    Public Function AverageQuickPickedDuration(language As GeneralDefinitions.Struct_Language, upper As Int32) As TimeSpan
        Return AverageQuickPickedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function


    ''' <summary>
    ''' This starts the group taking both bounds, which are forwarded in the same order they are
    ''' given, with nothing swapping or checking them. For example, passing 10 and 5 reaches the
    ''' target as lower 10 and upper 5.
    ''' </summary>
    Public Function AverageQuickPickedDuration(lower As Int32, upper As Int32) As TimeSpan
        Return AverageQuickPickedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The time stamp and both bounds are forwarded, and every content slot is left at its default.
    ''' </summary>
    Public Function AverageQuickPickedDuration(timeStamp As TimeStamp, lower As Int32, upper As Int32) As TimeSpan
        Return AverageQuickPickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The agent is added to the time-stamp-and-bounds form. Lower and upper keep their relative
    ''' positions at the end of the argument list.
    ''' </summary>
    Public Function AverageQuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, lower As Int32, upper As Int32) As TimeSpan
        Return AverageQuickPickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The caller's conversation type fills the third slot, and the two Int32 arguments fill the
    ''' sixth and seventh slots.
    ''' </summary>
    Public Function AverageQuickPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, lower As Int32, upper As Int32) As TimeSpan
        Return AverageQuickPickedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function AverageQuickPickedDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, lower As Int32, upper As Int32) As TimeSpan
        Return AverageQuickPickedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function AverageQuickPickedDuration(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As TimeSpan
        Return AverageQuickPickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' The time stamp, agent, type and both bounds are forwarded, while the skill and language stay
    ''' Nothing.
    ''' </summary>
    Public Function AverageQuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, lower As Int32, upper As Int32) As TimeSpan
        Return AverageQuickPickedDuration(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function AverageQuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, lower As Int32, upper As Int32) As TimeSpan
        Return AverageQuickPickedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The skill and language are forwarded alongside both bounds, and the conversation type
    ''' defaults to ConversationType.Undefined.
    ''' </summary>
    Public Function AverageQuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As TimeSpan
        Return AverageQuickPickedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function AverageQuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As TimeSpan
        Return AverageQuickPickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function AverageQuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Int32, upper As Int32) As TimeSpan
        Return AverageQuickPickedDuration(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The skill is set to Nothing so that the language occupies the fifth slot, directly before
    ''' the caller's two bounds.
    ''' </summary>
    Public Function AverageQuickPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As TimeSpan
        Return AverageQuickPickedDuration(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function AverageQuickPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Int32, upper As Int32) As TimeSpan
        Return AverageQuickPickedDuration(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' This is the last overload in the both-bounds group. It forwards everything except the agent,
    ''' which receives Nothing, so the target gets the time stamp, type, skill, language and both
    ''' bounds exactly as passed.
    ''' </summary>
    Public Function AverageQuickPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Int32, upper As Int32) As TimeSpan
        Return AverageQuickPickedDuration(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

#End Region

#End Region

End Class
