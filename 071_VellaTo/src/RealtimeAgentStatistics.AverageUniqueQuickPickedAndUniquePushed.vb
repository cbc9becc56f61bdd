' Computes per-agent conversation statistics that can be narrowed by time stamp, agent,
' conversation type, skill, language and a lower..upper range. AverageUniqueQuickPicked builds a
' RealtimeAgentConversationStatisticsKey from those filters and looks it up in the
' AverageUniqueQuickPickedResults cache. Only on a miss does it fetch matching entries through
' getConversationResultData, average their conversation histograms and store the result under the
' same key. The UniquePushed overloads compute nothing themselves. Each fills the filters it does
' not take with Nothing, ConversationType.Undefined, lower 0 and upper Integer.MaxValue, then
' calls the seven-argument UniquePushed.
Imports wellevex.DataFlow
Imports System.Linq
Imports VellaTo.GeneralDefinitions
Imports ProtoBuf
Imports System.Collections.Concurrent
Imports System.Data.SqlClient
Imports DevExpress.XtraPivotGrid
Imports RentaRen

Partial Public Class RealtimeAgentStatistics

#Region "AverageUniqueQuickPicked"
    ''' <summary>
    ''' Skill-only shortcut. Time stamp, agent and language go in as Nothing and the type as
    ''' ConversationType.Undefined. The caller's lower and upper pass through unchanged, so unlike
    ''' UniquePushed these shortcuts never default the range.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AverageUniqueQuickPicked(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Language-only twin of the skill shortcut. Both reach the same seven-argument method, so a
    ''' skill query and a language query with the same range get distinct keys and distinct cache
    ''' entries.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageUniqueQuickPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Main overload behind both shortcuts. Nothing and Undefined arguments go into the key
    ''' unchanged, and the key and getConversationResultData decide which entries such values
    ''' select. The result is a Double because it is a mean of per-entry means, so values such as
    ''' 0.5 are normal.
    ''' </summary>
    Public Function AverageUniqueQuickPicked(timeStamp As TimeStamp,
                                      agent As Struct_Agent,
                                      ConversationType As ConversationType,
                                      skill As Struct_Skill,
                                      language As Struct_Language,
                                      lower As Integer,
                                      upper As Integer) As Double

        ' Holds the cached value on a hit, or the freshly computed one on a miss. Either way it is
        ' the single value returned at the end.
        Dim returnValue As Double
        ' lower and upper are part of the key. For example, bins 0..5 and bins 0..10 with
        ' otherwise equal filters make two separate cache entries and two separate computations.
        Dim conversationKey As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
        ' On a hit the stored value is returned and getConversationResultData is not called at
        ' all. A result therefore stays as first computed until its entry in
        ' AverageUniqueQuickPickedResults is replaced or removed.
        If Not AverageUniqueQuickPickedResults.TryGetValue(conversationKey, returnValue) Then
            ' Each entry's Value exposes the ConversationHistogram read below. The same lower and
            ' upper that are inside the key are also handed straight to each histogram.
            Dim data = getConversationResultData(conversationKey)
            ' This count check guards the Average call, which needs at least one entry.
            If data.Count > 0 Then
                ' Each entry gives its average unique quick-picked count over the bins in
                ' lower..upper, and the entries count equally. For example, three entries
                ' averaging 2, 1 and 0 give 1.0.
                returnValue = data.Average(Function(item) item.Value.ConversationHistogram.AverageUniqueQuickPicked(lower, upper))
            Else
                ' No matching entries gives 0 instead of the exception Enumerable.Average throws
                ' on an empty sequence. This 0 is cached like any other result, so it cannot be
                ' told apart from a real average of zero.
                returnValue = 0
            End If
            ' The update function ignores the old value. If another caller stored a result for an
            ' equal key meanwhile, this call's value replaces it, and the method still returns the
            ' value it computed itself.
            AverageUniqueQuickPickedResults.AddOrUpdate(conversationKey, returnValue, Function(key, oldvalue) returnValue)
        End If
        Return returnValue
    End Function

#End Region
#Region "UniquePushed"

#Region "no filter"

    ''' <summary>
    ''' Widest query: no filter set and the range 0..Integer.MaxValue. The result depends only on
    ''' how the seven-argument overload treats Nothing and Undefined.
    ''' </summary>
    Public Function UniquePushed() As Integer
        Return UniquePushed(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
#End Region
#Region "1 filter"
    ' timeStamp
    Public Function UniquePushed(timeStamp As TimeStamp) As Integer
        ' Only the time stamp narrows this query. Every other one-filter overload follows the same
        ' pattern for its single argument.
        Return UniquePushed(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ' agent
    Public Function UniquePushed(agent As Struct_Agent) As Integer
        Return UniquePushed(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ' conversationType
    Public Function UniquePushed(conversationType As ConversationType) As Integer
        ' Gives only the conversation type; every object filter becomes Nothing and the range
        ' stays 0..Integer.MaxValue.
        Return UniquePushed(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ' skill
    Public Function UniquePushed(skill As Struct_Skill) As Integer
        Return UniquePushed(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    'Language
    Public Function UniquePushed(language As Struct_Language) As Integer
        Return UniquePushed(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ' upper
    Public Function UniquePushed(upper As Integer) As Integer
        ' A lone Integer argument always lands here as upper, with lower fixed at 0. For example,
        ' UniquePushed(10) forwards lower 0 and upper 10.
        Return UniquePushed(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function


    ' lower
    Public Function UniquePushed(lower As Integer, upper As Integer) As Integer
        ' No overload takes lower on its own; every one that sets lower takes upper right after
        ' it. So UniquePushed(3, 10) forwards the range 3..10, and UniquePushed(3) would instead
        ' mean upper 3.
        Return UniquePushed(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
#End Region
#Region "2 filter"
    ' timeStamp, agent
    Public Function UniquePushed(timeStamp As TimeStamp, agent As Struct_Agent) As Integer
        ' Two-filter overloads keep their parameters in the same order as the seven-argument call:
        ' time stamp, agent, conversation type, skill, language, then the range. Each one just
        ' slots its values into those positions.
        Return UniquePushed(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ' timeStamp, conversationType
    Public Function UniquePushed(timeStamp As TimeStamp, conversationType As ConversationType) As Integer
        ' The time stamp is paired with a conversation type here, so agent, skill and language
        ' become Nothing.
        Return UniquePushed(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ' timeStamp, skill
    Public Function UniquePushed(timeStamp As TimeStamp, skill As Struct_Skill) As Integer
        Return UniquePushed(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ' timeStamp, language
    Public Function UniquePushed(timeStamp As TimeStamp, language As Struct_Language) As Integer
        Return UniquePushed(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ' timeStamp, upper
    Public Function UniquePushed(timeStamp As TimeStamp, upper As Integer) As Integer
        ' One trailing Integer after the time stamp is upper. For example, UniquePushed(ts, 50)
        ' forwards lower 0 and upper 50. The next overload adds a second Integer, which turns the
        ' first one into lower.
        Return UniquePushed(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ' timeStamp, lower
    Public Function UniquePushed(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Integer
        ' With two trailing Integers the first is lower. For example, UniquePushed(ts, 3, 10)
        ' forwards the range 3..10 with every other filter unset.
        Return UniquePushed(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ' agent, conversationType
    Public Function UniquePushed(agent As Struct_Agent, conversationType As ConversationType) As Integer
        ' Agent plus conversation type; the time stamp stays Nothing, so the result is not limited
        ' to one time stamp by this call.
        Return UniquePushed(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ' agent, skill
    Public Function UniquePushed(agent As Struct_Agent, skill As Struct_Skill) As Integer
        Return UniquePushed(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ' agent, language
    Public Function UniquePushed(agent As Struct_Agent, language As Struct_Language) As Integer
        Return UniquePushed(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ' agent, upper
    Public Function UniquePushed(agent As Struct_Agent, upper As Integer) As Integer
        ' Agent with upper only; lower stays 0, so UniquePushed(agent, 20) forwards the range
        ' 0..20.
        Return UniquePushed(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ' conversationType, skill
    Public Function UniquePushed(conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return UniquePushed(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ' conversationType, language
    Public Function UniquePushed(conversationType As ConversationType, language As Struct_Language) As Integer
        Return UniquePushed(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ' conversationType, upper
    Public Function UniquePushed(conversationType As ConversationType, upper As Integer) As Integer
        ' Conversation type with upper. A call with an Integer in the first position matches the
        ' Integer, Integer overload exactly, so UniquePushed(5, 10) resolves there and not here.
        Return UniquePushed(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ' skill, language
    Public Function UniquePushed(skill As Struct_Skill, language As Struct_Language) As Integer
        ' Skill and language together with ConversationType.Undefined, which is the value every
        ' overload without a type argument sends.
        Return UniquePushed(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ' skill, upper
    Public Function UniquePushed(skill As Struct_Skill, upper As Integer) As Integer
        Return UniquePushed(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ' language, upper
    Public Function UniquePushed(language As Struct_Language, upper As Integer) As Integer
        ' Language with upper; skill stays Nothing and lower stays 0.
        Return UniquePushed(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
#End Region
#Region "3 filter"
    ' timeStamp, agent, conversationType
    Public Function UniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType) As Integer
        ' Three-filter forms leave every filter they do not take at Nothing or Undefined. The
        ' range defaults to 0..Integer.MaxValue unless upper, or lower and upper, are given.
        Return UniquePushed(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ' timeStamp, agent, skill
    Public Function UniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill) As Integer
        Return UniquePushed(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ' timeStamp, agent, language
    Public Function UniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language) As Integer
        Return UniquePushed(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ' timeStamp, agent, upper
    Public Function UniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, upper As Integer) As Integer
        Return UniquePushed(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ' timeStamp, agent, lower
    Public Function UniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, lower As Integer, upper As Integer) As Integer
        ' Two trailing Integers: the first is always lower and the second upper. A single trailing
        ' Integer, as in the overload above, is always upper with lower 0.
        Return UniquePushed(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ' timeStamp, conversationType, skill
    Public Function UniquePushed(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return UniquePushed(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ' timeStamp, conversationType, language
    Public Function UniquePushed(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Integer
        Return UniquePushed(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ' timeStamp, conversationType, upper
    Public Function UniquePushed(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Integer
        Return UniquePushed(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ' timeStamp, conversationType, lower
    Public Function UniquePushed(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        ' Time stamp and conversation type with both bounds; agent, skill and language are left as
        ' Nothing.
        Return UniquePushed(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ' timeStamp, skill, language
    Public Function UniquePushed(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Integer
        Return UniquePushed(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ' timeStamp, skill, upper
    Public Function UniquePushed(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As Integer
        Return UniquePushed(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ' timeStamp, skill, lower
    Public Function UniquePushed(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        ' Time stamp, skill and an explicit range; agent and language stay Nothing and the type
        ' stays Undefined.
        Return UniquePushed(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ' timeStamp, language, upper
    Public Function UniquePushed(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As Integer
        Return UniquePushed(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ' timeStamp, language, lower
    Public Function UniquePushed(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniquePushed(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ' agent, conversationType, skill
    Public Function UniquePushed(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Integer
        ' No time stamp here, so the forward begins with Nothing, then the given agent, type and
        ' skill.
        Return UniquePushed(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ' agent, conversationType, language
    Public Function UniquePushed(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Integer
        Return UniquePushed(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ' agent, conversationType, upper
    Public Function UniquePushed(agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As Integer
        Return UniquePushed(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ' agent, skill, language
    Public Function UniquePushed(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Integer
        ' Agent, skill and language with no type, so ConversationType.Undefined fills the third
        ' position.
        Return UniquePushed(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ' agent, skill, upper
    Public Function UniquePushed(agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As Integer
        Return UniquePushed(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ' agent, language, upper
    Public Function UniquePushed(agent As Struct_Agent, language As Struct_Language, upper As Integer) As Integer
        Return UniquePushed(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ' conversationType, skill, language
    Public Function UniquePushed(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        ' Conversation type, skill and language; time stamp and agent become Nothing.
        Return UniquePushed(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ' conversationType, skill, upper
    Public Function UniquePushed(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return UniquePushed(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function
    ' conversationType, language, upper
    Public Function UniquePushed(conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return UniquePushed(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function
    ' skill, language, upper
    Public Function UniquePushed(skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        ' Skill, language and upper; for example, UniquePushed(skill, lang, 30) forwards the range
        ' 0..30.
        Return UniquePushed(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function
#End Region
#Region "4 filter"
    ' timeStamp, agent, conversationType, skill
    Public Function UniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Integer
        ' Four-filter forms set most arguments. This one leaves only language at Nothing along
        ' with the default range 0..Integer.MaxValue.
        Return UniquePushed(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ' timeStamp, agent, conversationType, language
    Public Function UniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Integer
        Return UniquePushed(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ' timeStamp, agent, conversationType, upper
    Public Function UniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As Integer
        Return UniquePushed(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ' timeStamp, agent, conversationType, lower
    Public Function UniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        ' Time stamp, agent, type and both bounds; skill and language stay Nothing. Two trailing
        ' Integers again mean lower then upper.
        Return UniquePushed(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ' timeStamp, agent, skill, language
    Public Function UniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Integer
        Return UniquePushed(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ' timeStamp, agent, skill, upper
    Public Function UniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As Integer
        Return UniquePushed(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ' timeStamp, agent, skill, lower
    Public Function UniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        ' Time stamp, agent, skill and an explicit range; only language and conversation type are
        ' defaulted.
        Return UniquePushed(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ' timeStamp, agent, language, upper
    Public Function UniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, upper As Integer) As Integer
        Return UniquePushed(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ' timeStamp, agent, language, lower
    Public Function UniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniquePushed(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ' timeStamp, conversationType, skill, language
    Public Function UniquePushed(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        ' Time stamp, type, skill and language with the full range; only the agent is Nothing.
        Return UniquePushed(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ' timeStamp, conversationType, skill, upper
    Public Function UniquePushed(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return UniquePushed(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function
    ' timeStamp, conversationType, skill, lower
    Public Function UniquePushed(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return UniquePushed(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function
    ' timeStamp, conversationType, language, upper
    Public Function UniquePushed(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return UniquePushed(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function
    ' timeStamp, conversationType, language, lower
    Public Function UniquePushed(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        ' Time stamp, type, language and both bounds; agent and skill are the defaulted filters.
        Return UniquePushed(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function
    ' timeStamp, skill, language, upper
    Public Function UniquePushed(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return UniquePushed(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ' agent, conversationType, skill, language
    Public Function UniquePushed(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        ' Everything but the time stamp and the range; the range defaults to 0..Integer.MaxValue.
        Return UniquePushed(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ' agent, conversationType, skill, upper
    Public Function UniquePushed(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return UniquePushed(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function
    ' agent, conversationType, language, upper
    Public Function UniquePushed(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return UniquePushed(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function
    ' agent, skill, language, upper
    Public Function UniquePushed(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        ' Agent, skill, language and upper; the type falls back to Undefined and lower to 0.
        Return UniquePushed(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ' conversationType, skill, language, upper
    Public Function UniquePushed(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        ' Type, skill, language and upper; time stamp and agent are Nothing.
        Return UniquePushed(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function
#End Region
#Region "5 filter"
    ' timeStamp, agent, conversationType, skill, upper
    Public Function UniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        ' Five-filter forms leave one or two arguments at their defaults. This one keeps language
        ' at Nothing and lower at 0.
        Return UniquePushed(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function
    ' timeStamp, agent, conversationType, skill, lower
    Public Function UniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        ' Same filters as the overload above, but with an explicit lower, so only language is
        ' defaulted.
        Return UniquePushed(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function
    ' timeStamp, agent, conversationType, language, upper
    Public Function UniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return UniquePushed(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function
    ' timeStamp, agent, conversationType, language, lower
    Public Function UniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        ' Time stamp, agent, type, language and both bounds; skill is the one filter left as
        ' Nothing.
        Return UniquePushed(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function
    ' timeStamp, agent, skill, language, upper
    Public Function UniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return UniquePushed(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ' timeStamp, agent, skill, language, lower
    Public Function UniquePushed(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        ' Everything except the conversation type is given. That argument becomes
        ' ConversationType.Undefined, which the seven-argument overload receives exactly as if the
        ' caller had passed it.
        Return UniquePushed(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ' timeStamp, conversationType, skill, language, upper
    Public Function UniquePushed(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return UniquePushed(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function
    ' timeStamp, conversationType, skill, language, lower
    Public Function UniquePushed(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        ' Time stamp, type, skill, language and both bounds; only the agent is passed as Nothing.
        Return UniquePushed(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function
    ' agent, conversationType, skill, language, upper
    Public Function UniquePushed(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        ' Agent, type, skill, language and upper; the time stamp is Nothing and lower is 0, so
        ' UniquePushed(a, t, s, l, 40) forwards the range 0..40.
        Return UniquePushed(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function
#End Region
#End Region
End Class
