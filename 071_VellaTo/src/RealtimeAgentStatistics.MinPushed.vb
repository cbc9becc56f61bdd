' Computes the smallest total pushed count over conversation statistics that match a chosen
' combination of time stamp, agent, conversation type, skill and language filters, within a lower
' and upper bound, and starts a matching set of average-pushed entry points. Each MinPushed
' overload supplies defaults for the filters it does not take: Nothing for time stamp, agent,
' skill and language, ConversationType.Undefined for the type, 0 for lower and Integer.MaxValue
' for upper. It then forwards to the seven-argument MinPushed. That method builds a key from all
' seven values and returns a value already stored for it in MinPushedResults. Otherwise it fetches
' the matching data with getConversationResultData, takes the minimum of each entry's histogram
' MinTotalPushed over the bounds, stores it under the key and returns it. The AveragePushed
' overloads use the same defaulting toward a seven-argument AveragePushed.
Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeAgentStatistics

#Region "public avg and min pushed calculations"
#Region "MinPushed"

#Region "MinPushed all combinations"
    ''' <summary>
    ''' Overloads in this group take no bounds, so they pass lower 0 and upper Integer.MaxValue.
    ''' None of them takes a time stamp, so the key always carries Nothing there. Example:
    ''' MinPushed(agent, language) becomes MinPushed(Nothing, agent, ConversationType.Undefined,
    ''' Nothing, language, 0, Integer.MaxValue).
    ''' </summary>
    Public Function MinPushed(agent As Struct_Agent, language As Struct_Language) As Integer
        Return MinPushed(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' The caller's order is agent, skill, language. The seven-argument call also needs a
    ''' conversation type between agent and skill, and this overload fills that slot with
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Function MinPushed(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MinPushed(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Overloads that take a conversation type forward it unchanged. Passing
    ''' ConversationType.Undefined explicitly gives the same seven arguments as the matching
    ''' overload that omits the type.
    ''' </summary>
    Public Function MinPushed(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return MinPushed(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinPushed(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Integer
        Return MinPushed(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function MinPushed(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MinPushed(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Agent-less overloads put Nothing in the agent slot. For example, MinPushed(type, skill)
    ''' forwards Nothing, Nothing, type, skill, Nothing, 0, Integer.MaxValue.
    ''' </summary>
    Public Function MinPushed(conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return MinPushed(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinPushed(conversationType As ConversationType, language As Struct_Language) As Integer
        Return MinPushed(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function MinPushed(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MinPushed(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' With only skill and language given, both time stamp and agent are Nothing and the type is
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Function MinPushed(skill As Struct_Skill, language As Struct_Language) As Integer
        Return MinPushed(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Single-filter overloads start here. Each one leaves the other three filters and the time
    ''' stamp at their defaults and keeps the full 0 to Integer.MaxValue range.
    ''' </summary>
    Public Function MinPushed(agent As Struct_Agent) As Integer
        Return MinPushed(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinPushed(conversationType As ConversationType) As Integer
        Return MinPushed(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MinPushed(skill As Struct_Skill) As Integer
        Return MinPushed(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' This is the last unbounded overload. There is no parameterless MinPushed;
    ''' MinPushed(Integer.MaxValue) forwards the same seven values one would expect from it.
    ''' </summary>
    Public Function MinPushed(language As Struct_Language) As Integer
        Return MinPushed(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
#End Region
#Region "MinPushed with upper"
    ''' <summary>
    ''' A single Integer argument is taken as the upper bound, never the lower, and lower stays 0.
    ''' Example: MinPushed(5) forwards Nothing, Nothing, ConversationType.Undefined, Nothing,
    ''' Nothing, 0, 5, so MinTotalPushed later receives 0 and 5.
    ''' </summary>
    Public Function MinPushed(upper As Integer) As Integer
        Return MinPushed(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Only overloads that also take an upper bound (or both bounds) accept a time stamp. To filter
    ''' by time stamp over the whole range, pass Integer.MaxValue as upper.
    ''' </summary>
    Public Function MinPushed(timeStamp As TimeStamp, upper As Integer) As Integer
        Return MinPushed(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' The time stamp is forwarded as the first argument and also becomes part of the cache key.
    ''' </summary>
    Public Function MinPushed(timeStamp As TimeStamp, agent As Struct_Agent, upper As Integer) As Integer
        Return MinPushed(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Function MinPushed(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Integer
        Return MinPushed(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function MinPushed(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As Integer
        Return MinPushed(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function MinPushed(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As Integer
        Return MinPushed(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    Public Function MinPushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As Integer
        Return MinPushed(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function MinPushed(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As Integer
        Return MinPushed(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' This overload combines agent, skill and language but has no conversation-type parameter, so
    ''' it forwards ConversationType.Undefined.
    ''' </summary>
    Public Function MinPushed(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return MinPushed(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    Public Function MinPushed(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, upper As Integer) As Integer
        Return MinPushed(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    Public Function MinPushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return MinPushed(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function MinPushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return MinPushed(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function
    Public Function MinPushed(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return MinPushed(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function MinPushed(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return MinPushed(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function
    Public Function MinPushed(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return MinPushed(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function
    Public Function MinPushed(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return MinPushed(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' From here the overloads again have no time stamp and forward Nothing for it, while keeping
    ''' the caller's upper bound and a lower bound of 0.
    ''' </summary>
    Public Function MinPushed(agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As Integer
        Return MinPushed(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function MinPushed(agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As Integer
        Return MinPushed(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function MinPushed(agent As Struct_Agent, language As Struct_Language, upper As Integer) As Integer
        Return MinPushed(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    Public Function MinPushed(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return MinPushed(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    Public Function MinPushed(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return MinPushed(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function MinPushed(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return MinPushed(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' This is the fullest overload that still defaults both the time stamp (Nothing) and the lower
    ''' bound (0).
    ''' </summary>
    Public Function MinPushed(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return MinPushed(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function
    Public Function MinPushed(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return MinPushed(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function MinPushed(conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return MinPushed(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function
    Public Function MinPushed(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return MinPushed(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function
    Public Function MinPushed(skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return MinPushed(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' The trailing Integer is what separates this call from MinPushed(agent). MinPushed(agent, 10)
    ''' limits upper to 10, while MinPushed(agent) uses Integer.MaxValue.
    ''' </summary>
    Public Function MinPushed(agent As Struct_Agent, upper As Integer) As Integer
        Return MinPushed(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Function MinPushed(conversationType As ConversationType, upper As Integer) As Integer
        Return MinPushed(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function MinPushed(skill As Struct_Skill, upper As Integer) As Integer
        Return MinPushed(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function MinPushed(language As Struct_Language, upper As Integer) As Integer
        Return MinPushed(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
#End Region
#Region "MinPushed lower bound and upper bound"

    ''' <summary>
    ''' Two Integers are read as lower, then upper. Example: MinPushed(3, 10) forwards lower 3 and
    ''' upper 10 with every filter at Nothing or ConversationType.Undefined. No overload checks that
    ''' lower does not exceed upper; the pair reaches MinTotalPushed unchanged.
    ''' </summary>
    Public Function MinPushed(lower As Integer, upper As Integer) As Integer
        Return MinPushed(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Bounded overloads mirror the upper-only group, with the caller's lower bound in place of 0.
    ''' </summary>
    Public Function MinPushed(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Integer
        Return MinPushed(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    Public Function MinPushed(timeStamp As TimeStamp, agent As Struct_Agent, lower As Integer, upper As Integer) As Integer
        Return MinPushed(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    Public Function MinPushed(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return MinPushed(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function MinPushed(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MinPushed(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function MinPushed(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinPushed(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    Public Function MinPushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return MinPushed(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function MinPushed(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MinPushed(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' This overload has the most filters together with both bounds while still omitting the
    ''' conversation type, which becomes ConversationType.Undefined.
    ''' </summary>
    Public Function MinPushed(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinPushed(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    Public Function MinPushed(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinPushed(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    Public Function MinPushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MinPushed(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function MinPushed(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinPushed(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function
    Public Function MinPushed(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MinPushed(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function MinPushed(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinPushed(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function
    Public Function MinPushed(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinPushed(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function
    Public Function MinPushed(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinPushed(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' From here the time stamp is Nothing again and both bounds come from the caller.
    ''' </summary>
    Public Function MinPushed(agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return MinPushed(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function MinPushed(agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MinPushed(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function MinPushed(agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinPushed(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    Public Function MinPushed(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinPushed(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    Public Function MinPushed(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MinPushed(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function MinPushed(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinPushed(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' This overload has every filter except the time stamp, plus both bounds.
    ''' </summary>
    Public Function MinPushed(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinPushed(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function
    Public Function MinPushed(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MinPushed(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function MinPushed(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinPushed(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function
    Public Function MinPushed(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinPushed(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function
    Public Function MinPushed(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinPushed(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Compare MinPushed(timeStamp, agent, upper) above, where a single Integer after the filters
    ''' means upper. Here two Integers after the agent mean lower and upper.
    ''' </summary>
    Public Function MinPushed(agent As Struct_Agent, lower As Integer, upper As Integer) As Integer
        Return MinPushed(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    Public Function MinPushed(conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return MinPushed(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function MinPushed(skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MinPushed(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' This is the last bounded overload. Language is the only filter; the others are Nothing or
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Function MinPushed(language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MinPushed(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

#End Region
#Region "MinPushed full and incomplete"
    ''' <summary>
    ''' Every overload ends here. In this body the parameter named ConversationType hides the type
    ''' of the same name, so ConversationType refers to the caller's value. The result depends on
    ''' all seven values through the key.
    ''' </summary>
    Public Function MinPushed(timeStamp As TimeStamp, agent As Struct_Agent, ConversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        ' Both bounds go into the key along with the filters. MinPushed(5) and MinPushed(0, 5)
        ' build keys from identical values, while MinPushed(3, 5) builds one from different
        ' values.
        Dim key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
        Dim result As Integer
        ' A stored value for the key is returned directly. In that case getConversationResultData
        ' and the histogram scan are skipped.
        If Not MinPushedResults.TryGetValue(key, result) Then
            ' One key object both selects the data and indexes the stored result. This keeps the
            ' filters and bounds used for the lookup identical to those the result is saved under.
            Dim conversationResultData = getConversationResultData(key)
            ' Enumerable.Min with a selector throws on an empty sequence of non-nullable values,
            ' so the empty case is handled separately.
            If conversationResultData.Count > 0 Then
                ' The minimum is taken over each entry's smallest pushed count. Example: pushed
                ' counts 4, 2 and 7 give 2.
                result = conversationResultData.Min(Function(x) x.Value.ConversationHistogram.MinTotalPushed(lower, upper))
            Else
                ' With no matching data the result is 0, and that 0 is stored like any other
                ' value. A caller therefore cannot tell "no data" from a genuine minimum of 0.
                result = 0
            End If
            ' The update function ignores the existing value and returns this call's result. If
            ' another caller stored a value for the same key between the lookup and this line, it
            ' is overwritten, and the key always ends up holding the value returned here.
            MinPushedResults.AddOrUpdate(key, result, Function(k, v) result)
        End If
        ' Returns either the stored value from the lookup or the value just computed and stored.
        Return result
    End Function
#End Region
#End Region
#Region "AveragePushed"

#Region "AveragePushed all combinations"
    ''' <summary>
    ''' AveragePushed uses the same defaults as MinPushed and returns a Double. The parameterless
    ''' form passes Nothing for time stamp, agent, skill and language, ConversationType.Undefined
    ''' for the type, and 0 to Integer.MaxValue as bounds.
    ''' </summary>
    Public Overloads Function AveragePushed() As Double
        Return AveragePushed(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Unlike MinPushed, these AveragePushed overloads accept a time stamp without also needing an
    ''' upper bound.
    ''' </summary>
    Public Overloads Function AveragePushed(timeStamp As TimeStamp) As Double
        Return AveragePushed(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' The time stamp and agent are forwarded; the type falls back to ConversationType.Undefined
    ''' and the range to 0 through Integer.MaxValue.
    ''' </summary>
    Public Overloads Function AveragePushed(timeStamp As TimeStamp, agent As Struct_Agent) As Double
        Return AveragePushed(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function AveragePushed(timeStamp As TimeStamp, conversationType As ConversationType) As Double
        Return AveragePushed(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function AveragePushed(timeStamp As TimeStamp, skill As Struct_Skill) As Double
        Return AveragePushed(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' This is the last AveragePushed overload. It forwards a time stamp and language with every
    ''' other filter left at its default.
    ''' </summary>
    Public Overloads Function AveragePushed(timeStamp As TimeStamp, language As Struct_Language) As Double
        Return AveragePushed(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
#End Region

#End Region

#End Region

End Class
