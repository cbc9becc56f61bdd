' Finds the largest and smallest unique-quick-picked figure across conversation data, for any mix
' of timestamp, agent, conversation type, skill and language filters and a lower/upper range.
' Every overload fills the filters it does not take with Nothing, or ConversationType.Undefined
' for the conversation type, and forwards to a seven-argument method. The Max form builds one key
' from all seven values and checks the shared MaxUniqueQuickPickedResults cache. On a miss it asks
' getConversationResultData for matching entries, takes the largest histogram figure over the
' range, or 0 when nothing matches, and stores it under that key. The Min overloads forward the
' same way to the seven-argument MinUniqueQuickPicked, using 0 and Integer.MaxValue as the range
' when the caller gives none.
Imports System.Collections.Concurrent

Partial Public Class RealtimeAgentStatistics
#Region "Collection Variables"
#End Region

#Region "Collection Properties"

#End Region

#Region "Methods"
#Region "Max"
    ''' <summary>
    ''' Overloads in this group take no lower bound and always send 0, so the range searched runs
    ''' from 0 to the caller's upper. Here only conversation type and skill narrow the data;
    ''' timestamp, agent and language stay at their defaults.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(ByVal conversationType As ConversationType,
                                         ByVal skill As GeneralDefinitions.Struct_Skill,
                                         ByVal upper As Integer) As Integer
        ' Example: MaxUniqueQuickPicked(type, skill, 10) reaches the core as (Nothing, Nothing,
        ' type, skill, Nothing, 0, 10). Its cache key holds exactly those seven values, and each
        ' histogram is asked for its figure over 0 to 10.
        Return MaxUniqueQuickPicked(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Language travels in the fifth slot while skill is sent as Nothing, so the key is built with
    ''' an empty skill and this language.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(ByVal conversationType As ConversationType,
                                         ByVal language As GeneralDefinitions.Struct_Language,
                                         ByVal upper As Integer) As Integer
        Return MaxUniqueQuickPicked(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Sends skill and language together with the conversation type; only timestamp and agent
    ''' default, and lower is again fixed at 0.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(ByVal conversationType As ConversationType,
                                         ByVal skill As GeneralDefinitions.Struct_Skill,
                                         ByVal language As GeneralDefinitions.Struct_Language,
                                         ByVal upper As Integer) As Integer
        Return MaxUniqueQuickPicked(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' No conversation type is taken, so ConversationType.Undefined goes in its place next to skill
    ''' and language.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(ByVal skill As GeneralDefinitions.Struct_Skill,
                                         ByVal language As GeneralDefinitions.Struct_Language,
                                         ByVal upper As Integer) As Integer
        Return MaxUniqueQuickPicked(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' The agent goes in the second slot and every other filter keeps its default. This forwards
    ''' the same seven values as MaxUniqueQuickPicked(agent, 0, upper).
    ''' </summary>
    Public Function MaxUniqueQuickPicked(ByVal agent As GeneralDefinitions.Struct_Agent,
                                         ByVal upper As Integer) As Integer
        Return MaxUniqueQuickPicked(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' A plain Integer first argument binds to the (lower, upper) overload instead, because Integer
    ''' is an exact match there. Pass a ConversationType value to reach this one.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(ByVal conversationType As ConversationType,
                                         ByVal upper As Integer) As Integer
        Return MaxUniqueQuickPicked(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Skill alone over 0 to upper; conversation type is Undefined and the other slots are Nothing.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(ByVal skill As GeneralDefinitions.Struct_Skill,
                                         ByVal upper As Integer) As Integer
        Return MaxUniqueQuickPicked(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Language alone over 0 to upper, mirroring the skill-only overload with the value moved to
    ''' the fifth slot.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(ByVal language As GeneralDefinitions.Struct_Language,
                                         ByVal upper As Integer) As Integer
        Return MaxUniqueQuickPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
#End Region
#Region "Max TimeStamp"
    ''' <summary>
    ''' The only Max overload with no filter at all: the key carries default values in all five
    ''' filter slots and only the caller's range.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(ByVal lower As Integer,
                                         ByVal upper As Integer) As Integer
        ' Example: (5, 20) builds the key (Nothing, Nothing, Undefined, Nothing, Nothing, 5, 20).
        ' A later call with (0, 20) is looked up under a key built with 0 instead of 5, so it is
        ' computed and stored on its own.
        Return MaxUniqueQuickPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' From here on the caller supplies lower explicitly. The overloads differ only in which
    ''' filters they pass through, and defaults fill the rest.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                         ByVal lower As Integer,
                                         ByVal upper As Integer) As Integer
        Return MaxUniqueQuickPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp and agent are both passed on; conversation type is Undefined and skill and
    ''' language are Nothing.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                         ByVal agent As GeneralDefinitions.Struct_Agent,
                                         ByVal lower As Integer,
                                         ByVal upper As Integer) As Integer
        Return MaxUniqueQuickPicked(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp plus conversation type; agent, skill and language are left empty.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                         ByVal conversationType As ConversationType,
                                         ByVal lower As Integer,
                                         ByVal upper As Integer) As Integer
        Return MaxUniqueQuickPicked(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                         ByVal skill As GeneralDefinitions.Struct_Skill,
                                         ByVal lower As Integer,
                                         ByVal upper As Integer) As Integer
        Return MaxUniqueQuickPicked(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp plus language only, with skill sent as Nothing so the fifth slot alone narrows by
    ''' language.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                         ByVal language As GeneralDefinitions.Struct_Language,
                                         ByVal lower As Integer,
                                         ByVal upper As Integer) As Integer
        Return MaxUniqueQuickPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp, agent and conversation type together; skill and language go as Nothing.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                         ByVal agent As GeneralDefinitions.Struct_Agent,
                                         ByVal conversationType As ConversationType,
                                         ByVal lower As Integer,
                                         ByVal upper As Integer) As Integer
        Return MaxUniqueQuickPicked(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp and agent with a skill; conversation type falls back to Undefined because this
    ''' signature does not take one.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                         ByVal agent As GeneralDefinitions.Struct_Agent,
                                         ByVal skill As GeneralDefinitions.Struct_Skill,
                                         ByVal lower As Integer,
                                         ByVal upper As Integer) As Integer
        Return MaxUniqueQuickPicked(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The widest timestamp-and-agent form without a conversation type. Undefined is sent for it
    ''' while skill and language both pass through.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                         ByVal agent As GeneralDefinitions.Struct_Agent,
                                         ByVal skill As GeneralDefinitions.Struct_Skill,
                                         ByVal language As GeneralDefinitions.Struct_Language,
                                         ByVal lower As Integer,
                                         ByVal upper As Integer) As Integer
        Return MaxUniqueQuickPicked(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function MaxUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                         ByVal agent As GeneralDefinitions.Struct_Agent,
                                         ByVal language As GeneralDefinitions.Struct_Language,
                                         ByVal lower As Integer,
                                         ByVal upper As Integer) As Integer
        Return MaxUniqueQuickPicked(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Four filters set: only language is sent as Nothing, and the caller's range is forwarded as
    ''' given.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                         ByVal agent As GeneralDefinitions.Struct_Agent,
                                         ByVal conversationType As ConversationType,
                                         ByVal skill As GeneralDefinitions.Struct_Skill,
                                         ByVal lower As Integer,
                                         ByVal upper As Integer) As Integer
        Return MaxUniqueQuickPicked(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Same as the overload above but with language instead of skill, so the fourth slot is
    ''' Nothing.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                         ByVal agent As GeneralDefinitions.Struct_Agent,
                                         ByVal conversationType As ConversationType,
                                         ByVal language As GeneralDefinitions.Struct_Language,
                                         ByVal lower As Integer,
                                         ByVal upper As Integer) As Integer
        Return MaxUniqueQuickPicked(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Without an agent, the second slot is Nothing while timestamp, conversation type and skill
    ''' are forwarded.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                         ByVal conversationType As ConversationType,
                                         ByVal skill As GeneralDefinitions.Struct_Skill,
                                         ByVal lower As Integer,
                                         ByVal upper As Integer) As Integer
        Return MaxUniqueQuickPicked(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Every filter except the agent is passed through. This is the fullest timestamp form that
    ''' leaves the agent out.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                         ByVal conversationType As ConversationType,
                                         ByVal skill As GeneralDefinitions.Struct_Skill,
                                         ByVal language As GeneralDefinitions.Struct_Language,
                                         ByVal lower As Integer,
                                         ByVal upper As Integer) As Integer
        Return MaxUniqueQuickPicked(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Function MaxUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                         ByVal conversationType As ConversationType,
                                         ByVal language As GeneralDefinitions.Struct_Language,
                                         ByVal lower As Integer,
                                         ByVal upper As Integer) As Integer
        Return MaxUniqueQuickPicked(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp with skill and language; conversation type is Undefined and agent is Nothing.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                         ByVal skill As GeneralDefinitions.Struct_Skill,
                                         ByVal language As GeneralDefinitions.Struct_Language,
                                         ByVal lower As Integer,
                                         ByVal upper As Integer) As Integer
        Return MaxUniqueQuickPicked(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent-first overloads take no timestamp, so Nothing goes in the first slot and results are
    ''' stored under keys with an empty timestamp.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(ByVal agent As GeneralDefinitions.Struct_Agent,
                                         ByVal conversationType As ConversationType,
                                         ByVal lower As Integer,
                                         ByVal upper As Integer) As Integer
        Return MaxUniqueQuickPicked(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Agent and skill over the caller's range; conversation type is Undefined and language is
    ''' Nothing.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(ByVal agent As GeneralDefinitions.Struct_Agent,
                                         ByVal skill As GeneralDefinitions.Struct_Skill,
                                         ByVal lower As Integer,
                                         ByVal upper As Integer) As Integer
        Return MaxUniqueQuickPicked(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MaxUniqueQuickPicked(ByVal agent As GeneralDefinitions.Struct_Agent,
                                         ByVal language As GeneralDefinitions.Struct_Language,
                                         ByVal lower As Integer,
                                         ByVal upper As Integer) As Integer
        Return MaxUniqueQuickPicked(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent with both skill and language, leaving timestamp empty and conversation type Undefined.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(ByVal agent As GeneralDefinitions.Struct_Agent,
                                         ByVal skill As GeneralDefinitions.Struct_Skill,
                                         ByVal language As GeneralDefinitions.Struct_Language,
                                         ByVal lower As Integer,
                                         ByVal upper As Integer) As Integer
        Return MaxUniqueQuickPicked(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent, conversation type and skill; only timestamp and language default.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(ByVal agent As GeneralDefinitions.Struct_Agent,
                                         ByVal conversationType As ConversationType,
                                         ByVal skill As GeneralDefinitions.Struct_Skill,
                                         ByVal lower As Integer,
                                         ByVal upper As Integer) As Integer
        Return MaxUniqueQuickPicked(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxUniqueQuickPicked(ByVal agent As GeneralDefinitions.Struct_Agent,
                                         ByVal conversationType As ConversationType,
                                         ByVal language As GeneralDefinitions.Struct_Language,
                                         ByVal lower As Integer,
                                         ByVal upper As Integer) As Integer
        Return MaxUniqueQuickPicked(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Every filter but the timestamp is forwarded, with the caller's own lower and upper.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(ByVal agent As GeneralDefinitions.Struct_Agent,
                                         ByVal conversationType As ConversationType,
                                         ByVal skill As GeneralDefinitions.Struct_Skill,
                                         ByVal language As GeneralDefinitions.Struct_Language,
                                         ByVal lower As Integer,
                                         ByVal upper As Integer) As Integer
        Return MaxUniqueQuickPicked(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Conversation type and skill with an explicit lower bound. The lower-free overload of the
    ''' same filters sends 0 here instead.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(ByVal conversationType As ConversationType,
                                         ByVal skill As GeneralDefinitions.Struct_Skill,
                                         ByVal lower As Integer,
                                         ByVal upper As Integer) As Integer
        Return MaxUniqueQuickPicked(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxUniqueQuickPicked(ByVal conversationType As ConversationType,
                                         ByVal language As GeneralDefinitions.Struct_Language,
                                         ByVal lower As Integer,
                                         ByVal upper As Integer) As Integer
        Return MaxUniqueQuickPicked(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Conversation type, skill and language together; timestamp and agent are Nothing.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(ByVal conversationType As ConversationType,
                                         ByVal skill As GeneralDefinitions.Struct_Skill,
                                         ByVal language As GeneralDefinitions.Struct_Language,
                                         ByVal lower As Integer,
                                         ByVal upper As Integer) As Integer
        Return MaxUniqueQuickPicked(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Skill and language with no conversation type, so Undefined is sent alongside them.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(ByVal skill As GeneralDefinitions.Struct_Skill,
                                         ByVal language As GeneralDefinitions.Struct_Language,
                                         ByVal lower As Integer,
                                         ByVal upper As Integer) As Integer
        Return MaxUniqueQuickPicked(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Example: MaxUniqueQuickPicked(agent, 0, 8) and MaxUniqueQuickPicked(agent, 8) forward
    ''' identical arguments, so they share one cache key.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(ByVal agent As GeneralDefinitions.Struct_Agent,
                                         ByVal lower As Integer,
                                         ByVal upper As Integer) As Integer
        Return MaxUniqueQuickPicked(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' As with the two-argument form, a plain Integer in the first position would bind to a
    ''' different overload; a ConversationType value is needed to reach this one.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(ByVal conversationType As ConversationType,
                                         ByVal lower As Integer,
                                         ByVal upper As Integer) As Integer
        Return MaxUniqueQuickPicked(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Skill alone with an explicit range; all other filters default.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(ByVal skill As GeneralDefinitions.Struct_Skill,
                                         ByVal lower As Integer,
                                         ByVal upper As Integer) As Integer
        Return MaxUniqueQuickPicked(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Language alone with an explicit range; skill is sent as Nothing.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(ByVal language As GeneralDefinitions.Struct_Language,
                                         ByVal lower As Integer,
                                         ByVal upper As Integer) As Integer
        Return MaxUniqueQuickPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

#End Region

    ''' <summary>
    ''' Every Max overload ends here. lower and upper are not compared or adjusted; they go
    ''' unchanged into the key and into each histogram query. Inside this body the name
    ''' ConversationType refers to the parameter, not the enum type.
    ''' </summary>
    Public Function MaxUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                         ByVal agent As GeneralDefinitions.Struct_Agent,
                                         ByVal ConversationType As ConversationType,
                                         ByVal skill As GeneralDefinitions.Struct_Skill,
                                         ByVal language As GeneralDefinitions.Struct_Language,
                                         ByVal lower As Integer,
                                         ByVal upper As Integer) As Integer
        ' One key serves both as the cache lookup and as the filter passed to
        ' getConversationResultData. Because lower and upper are part of it, the same filters with
        ' a different range are looked up apart.
        Dim key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
        ' maxInt is the out target of TryGetValue, so on a hit it already holds the stored figure
        ' and control goes straight to the Return.
        Dim maxInt As Integer
        ' MaxUniqueQuickPickedResults is shared by all calls, and nothing in this method removes
        ' entries. Once a key is stored, later calls with an equal key return that stored figure
        ' without looking at the data again.
        If Not MaxUniqueQuickPickedResults.TryGetValue(key, maxInt) Then
            ' Reached only on a cache miss, so the data fetch and the histogram scan run at most
            ' once per key unless two callers miss at the same time.
            Dim values = getConversationResultData(key)
            ' Enumerable.Max throws on an empty sequence. This count check is what turns an empty
            ' match into 0 instead of an exception.
            If values.Count > 0 Then
                ' Each entry's Value exposes a ConversationHistogram whose own
                ' MaxUniqueQuickPicked gives that entry's figure, and the largest one wins.
                ' Example: entries answering 2, 7 and 4 give 7.
                maxInt = values.Max(Function(x)
                                        ' The same lower and upper that went into the key are
                                        ' passed here, so the stored figure always belongs to the
                                        ' range it is filed under.
                                        Return x.Value.ConversationHistogram.MaxUniqueQuickPicked(
                                                                   lower,
                                                                   upper)
                                    End Function
                                   )
            Else
                ' 0 is both the no-data answer and a possible real maximum, so the return value
                ' alone does not tell them apart. It is stored in the cache like any other result.
                maxInt = 0
            End If
            ' If another caller stored this key between the TryGetValue and this point,
            ' AddOrUpdate replaces that value with this call's result instead of failing.
            MaxUniqueQuickPickedResults.AddOrUpdate(key, maxInt, Function(k,
                                                                          v)
                                                                     ' The update delegate ignores both the key and the
                                                                     ' existing value and returns this call's own maxInt.
                                                                     Return maxInt
                                                                 End Function)
        End If
        ' Returns the value this call found or computed, which on a miss is also what it just
        ' stored.
        Return maxInt
    End Function
#End Region

#Region "Methods"
#Region "Min"
    ''' <summary>
    ''' Min overloads in this group take no range and send lower 0 and upper Integer.MaxValue, the
    ''' widest range an Integer allows. This parameterless form also leaves every filter at its
    ''' default. All of them pass arguments in the same order as the Max core.
    ''' </summary>
    Public Function MinUniqueQuickPicked() As Integer
        ' Example: MinUniqueQuickPicked() forwards (Nothing, Nothing, Undefined, Nothing, Nothing,
        ' 0, 2147483647).
        Return MinUniqueQuickPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp only; the full Integer range is kept because the caller cannot narrow it through
    ''' this overload.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal timeStamp As TimeStamp) As Integer
        Return MinUniqueQuickPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp and agent over the full range. The same pair with an upper bound lives in the last
    ''' group below.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                         ByVal agent As GeneralDefinitions.Struct_Agent) As Integer
        Return MinUniqueQuickPicked(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp plus conversation type; agent, skill and language default.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                         ByVal conversationType As ConversationType) As Integer
        Return MinUniqueQuickPicked(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                         ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MinUniqueQuickPicked(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                         ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return MinUniqueQuickPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp, agent and conversation type; skill and language are Nothing.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                         ByVal agent As GeneralDefinitions.Struct_Agent,
                                         ByVal conversationType As ConversationType) As Integer
        Return MinUniqueQuickPicked(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                         ByVal agent As GeneralDefinitions.Struct_Agent,
                                         ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MinUniqueQuickPicked(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp, agent, skill and language with conversation type Undefined, the widest
    ''' timestamp-and-agent Min form without a conversation type.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                         ByVal agent As GeneralDefinitions.Struct_Agent,
                                         ByVal skill As GeneralDefinitions.Struct_Skill,
                                         ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return MinUniqueQuickPicked(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MinUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                         ByVal agent As GeneralDefinitions.Struct_Agent,
                                         ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return MinUniqueQuickPicked(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Four filters set, with language left as Nothing.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                         ByVal agent As GeneralDefinitions.Struct_Agent,
                                         ByVal conversationType As ConversationType,
                                         ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MinUniqueQuickPicked(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                         ByVal agent As GeneralDefinitions.Struct_Agent,
                                         ByVal conversationType As ConversationType,
                                         ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return MinUniqueQuickPicked(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Without an agent the second slot is Nothing; timestamp, conversation type and skill pass
    ''' through.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                         ByVal conversationType As ConversationType,
                                         ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MinUniqueQuickPicked(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                         ByVal conversationType As ConversationType,
                                         ByVal skill As GeneralDefinitions.Struct_Skill,
                                         ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return MinUniqueQuickPicked(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MinUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                         ByVal conversationType As ConversationType,
                                         ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return MinUniqueQuickPicked(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp with skill and language, and conversation type Undefined.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                         ByVal skill As GeneralDefinitions.Struct_Skill,
                                         ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return MinUniqueQuickPicked(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent-first Min overloads carry no timestamp, so Nothing goes first, just as in the Max
    ''' agent-first overloads.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal agent As GeneralDefinitions.Struct_Agent,
                                         ByVal conversationType As ConversationType) As Integer
        Return MinUniqueQuickPicked(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinUniqueQuickPicked(ByVal agent As GeneralDefinitions.Struct_Agent,
                                         ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MinUniqueQuickPicked(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinUniqueQuickPicked(ByVal agent As GeneralDefinitions.Struct_Agent,
                                         ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return MinUniqueQuickPicked(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent with skill and language; timestamp is empty and conversation type is Undefined.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal agent As GeneralDefinitions.Struct_Agent,
                                         ByVal skill As GeneralDefinitions.Struct_Skill,
                                         ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return MinUniqueQuickPicked(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MinUniqueQuickPicked(ByVal agent As GeneralDefinitions.Struct_Agent,
                                         ByVal conversationType As ConversationType,
                                         ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MinUniqueQuickPicked(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinUniqueQuickPicked(ByVal agent As GeneralDefinitions.Struct_Agent,
                                         ByVal conversationType As ConversationType,
                                         ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return MinUniqueQuickPicked(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Every filter but the timestamp, over the full Integer range.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal agent As GeneralDefinitions.Struct_Agent,
                                         ByVal conversationType As ConversationType,
                                         ByVal skill As GeneralDefinitions.Struct_Skill,
                                         ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return MinUniqueQuickPicked(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Conversation type and skill with no agent or timestamp.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal conversationType As ConversationType,
                                         ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MinUniqueQuickPicked(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinUniqueQuickPicked(ByVal conversationType As ConversationType,
                                         ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return MinUniqueQuickPicked(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MinUniqueQuickPicked(ByVal conversationType As ConversationType,
                                         ByVal skill As GeneralDefinitions.Struct_Skill,
                                         ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return MinUniqueQuickPicked(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language together, with conversation type Undefined.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal skill As GeneralDefinitions.Struct_Skill,
                                         ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return MinUniqueQuickPicked(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Single-filter Min forms start here. Each sets one slot and leaves the other four at their
    ''' defaults.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal agent As GeneralDefinitions.Struct_Agent) As Integer
        Return MinUniqueQuickPicked(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' A ConversationType argument binds here; a plain Integer goes to the upper-only overload
    ''' below instead.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal conversationType As ConversationType) As Integer
        Return MinUniqueQuickPicked(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinUniqueQuickPicked(ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MinUniqueQuickPicked(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Language alone; skill is sent as Nothing so only the fifth slot narrows the data.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return MinUniqueQuickPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

#End Region

#Region "Min TimeStamp"
    ''' <summary>
    ''' This group lets the caller cap the range at upper while lower stays 0. An Integer argument
    ''' lands here rather than on the ConversationType overload because the types match exactly.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal upper As Integer) As Integer
        ' Example: MinUniqueQuickPicked(50) forwards (Nothing, Nothing, Undefined, Nothing,
        ' Nothing, 0, 50), whereas MinUniqueQuickPicked() sends Integer.MaxValue as upper.
        Return MinUniqueQuickPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Timestamp with a caller-chosen upper bound; agent, skill and language are Nothing and
    ''' conversation type is Undefined.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                         ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Timestamp and agent with an upper bound; lower is fixed at 0 and the other three filters
    ''' default.
    ''' </summary>
    Public Function MinUniqueQuickPicked(ByVal timeStamp As TimeStamp,
                                         ByVal agent As GeneralDefinitions.Struct_Agent,
                                         ByVal upper As Integer) As Integer
        Return MinUniqueQuickPicked(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
#End Region
#End Region
End Class
