' Computes the shortest transferred-conversation duration for a chosen slice of realtime agent
' statistics, and declares shortcut overloads for the average transferred duration. Every
' MinTransferredDuration overload funnels into one seven-argument form taking a time stamp, agent,
' conversation type, skill, language and a lower/upper pair. Filters the caller leaves out become
' Nothing or ConversationType.Undefined, and a missing lower bound becomes 0. That form keys a
' result cache on all seven values, fetches matching conversation data through
' getConversationResultData on a miss, and takes the smallest per-histogram minimum. The
' AverageTransferredDuration overloads follow the same funnel pattern into their own
' seven-argument form, but always pass the bounds 0 and Integer.MaxValue.
Imports System.Collections.Concurrent
Imports System.Data.Linq
Imports System.Windows.Forms
Imports System.Windows.Forms.DataVisualization
Imports System.Windows.Forms.DataVisualization.Charting
Imports wellevex.EMail.Messages
Imports VellaTo.DatabaseConnection
Imports VellaTo.GeneralDefinitions


Partial Public Class RealtimeAgentStatistics

#Region "Overloads"
    ''' <summary>
    ''' Overloads in this first block take only an upper bound, and each passes 0 as the lower
    ''' bound. For example, MinTransferredDuration(skill, 50) makes exactly the call
    ''' MinTransferredDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, 50).
    ''' </summary>
    Public Function MinTransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return MinTransferredDuration(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' This overload differs from the one above only in whether the fourth argument is a
    ''' Struct_Skill or a Struct_Language. A literal Nothing in that position therefore matches both
    ''' equally and is ambiguous, so callers must pass a typed value. Adding an overload with the
    ''' same type sequence as an existing one will not compile.
    ''' </summary>
    Public Function MinTransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan
        Return MinTransferredDuration(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MinTransferredDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan
        ' Overloads without an agent parameter forward Nothing in its place, just as omitted skill
        ' and language arguments are forwarded as Nothing.
        Return MinTransferredDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinTransferredDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        ' Skill and language can be combined, and both are forwarded in their fixed positions,
        ' skill before language, whatever order the caller thinks of them in.
        Return MinTransferredDuration(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Function MinTransferredDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan
        Return MinTransferredDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MinTransferredDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        ' When an overload has no conversation-type parameter it forwards
        ' ConversationType.Undefined. Every overload in this file uses that same placeholder when
        ' the argument is omitted, so such calls build keys that agree in that position.
        Return MinTransferredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MinTransferredDuration(agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As TimeSpan
        ' Overloads from here on omit the time stamp and forward Nothing in its place. A result
        ' cached for a specific time stamp is therefore kept apart from one cached for no time
        ' stamp, because the key receives different arguments.
        Return MinTransferredDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinTransferredDuration(agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return MinTransferredDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MinTransferredDuration(agent As Struct_Agent, language As Struct_Language, upper As Integer) As TimeSpan
        Return MinTransferredDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function MinTransferredDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return MinTransferredDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MinTransferredDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return MinTransferredDuration(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinTransferredDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan
        Return MinTransferredDuration(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MinTransferredDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        ' This is the widest form without a time stamp or lower bound: agent, conversation type,
        ' skill and language are all forwarded, with lower fixed at 0.
        Return MinTransferredDuration(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    Public Function MinTransferredDuration(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return MinTransferredDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinTransferredDuration(conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan
        Return MinTransferredDuration(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MinTransferredDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return MinTransferredDuration(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Function MinTransferredDuration(skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return MinTransferredDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Single-filter overloads such as this one leave every other filter at its default, so only
    ''' the named filter and the upper bound vary between calls.
    ''' </summary>
    Public Function MinTransferredDuration(agent As Struct_Agent, upper As Integer) As TimeSpan
        Return MinTransferredDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' A ConversationType argument selects this overload. Two plain Integer arguments instead match
    ''' the (lower, upper) overload exactly, so MinTransferredDuration(0, 30) means bounds 0 to 30,
    ''' not a conversation type.
    ''' </summary>
    Public Function MinTransferredDuration(conversationType As ConversationType, upper As Integer) As TimeSpan
        Return MinTransferredDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinTransferredDuration(skill As Struct_Skill, upper As Integer) As TimeSpan
        Return MinTransferredDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MinTransferredDuration(language As Struct_Language, upper As Integer) As TimeSpan
        Return MinTransferredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' With every filter left at its default, only the two bounds distinguish the cache keys built
    ''' by calls through this overload.
    ''' </summary>
    Public Function MinTransferredDuration(lower As Integer, upper As Integer) As TimeSpan
        Return MinTransferredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' From here on the overloads take an explicit lower bound and forward it unchanged together
    ''' with upper, instead of substituting 0.
    ''' </summary>
    Public Function MinTransferredDuration(timeStamp As TimeStamp, lower As Integer, upper As Integer) As TimeSpan
        Return MinTransferredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinTransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, lower As Integer, upper As Integer) As TimeSpan
        Return MinTransferredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The second argument's type alone separates this overload from the agent, skill and language
    ''' variants with the same argument count.
    ''' </summary>
    Public Function MinTransferredDuration(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return MinTransferredDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinTransferredDuration(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MinTransferredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MinTransferredDuration(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinTransferredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function MinTransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return MinTransferredDuration(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinTransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MinTransferredDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Agent, skill and language are forwarded together here, while the conversation type is fixed
    ''' at Undefined.
    ''' </summary>
    Public Function MinTransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinTransferredDuration(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function MinTransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinTransferredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function MinTransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MinTransferredDuration(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MinTransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinTransferredDuration(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MinTransferredDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MinTransferredDuration(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MinTransferredDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinTransferredDuration(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Function MinTransferredDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinTransferredDuration(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MinTransferredDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinTransferredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' This block repeats the earlier agent and conversation-type combinations without a time
    ''' stamp, but with a caller-supplied lower bound.
    ''' </summary>
    Public Function MinTransferredDuration(agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return MinTransferredDuration(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinTransferredDuration(agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MinTransferredDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MinTransferredDuration(agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinTransferredDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function MinTransferredDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinTransferredDuration(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function MinTransferredDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MinTransferredDuration(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MinTransferredDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinTransferredDuration(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MinTransferredDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinTransferredDuration(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    Public Function MinTransferredDuration(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MinTransferredDuration(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MinTransferredDuration(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinTransferredDuration(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MinTransferredDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinTransferredDuration(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Function MinTransferredDuration(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinTransferredDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function MinTransferredDuration(agent As Struct_Agent, lower As Integer, upper As Integer) As TimeSpan
        Return MinTransferredDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinTransferredDuration(conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return MinTransferredDuration(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinTransferredDuration(skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return MinTransferredDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MinTransferredDuration(language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return MinTransferredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
#End Region

    ''' <summary>
    ''' On a cache hit this returns the stored minimum for this exact combination of filters and
    ''' bounds; otherwise it computes the minimum, stores it and returns it. The implicit return
    ''' variable MinTransferredDuration serves as the output target of TryGetValue, holds the
    ''' computed result, and is the value written back to the cache. Inside this method the
    ''' parameter named ConversationType is forwarded into the key like the others.
    ''' </summary>
    Public Function MinTransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, ConversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        ' All seven arguments, including lower and upper, go into the key, so the same filters
        ' with different bounds are cached and computed separately. The same key object is then
        ' handed to getConversationResultData to select the data.
        Dim Key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
        ' On a hit, TryGetValue has already filled the return variable, so the method simply ends
        ' and returns it. An existing entry is returned unchanged for every later call with an
        ' equal key; nothing in this method recomputes it when the underlying data changes.
        If MinTransferredDurationResults.TryGetValue(Key, MinTransferredDuration) = False Then
            ' Each element of Result is read through .Value, so the lookup yields key/value pairs
            ' whose values carry a ConversationHistogram.
            Dim Result = getConversationResultData(Key)
            ' The count check is needed because Enumerable.Min over an empty sequence of a
            ' non-nullable type such as TimeSpan throws InvalidOperationException instead of
            ' returning a default.
            If Result.Count > 0 Then
                ' Each histogram reports its own minimum for the same lower and upper bounds, and
                ' the overall answer is the smallest of those. For example, per-entry minimums of
                ' 00:01:10, 00:00:40 and 00:02:05 give 00:00:40.
                MinTransferredDuration = Result.Min(Function(e) e.Value.ConversationHistogram.MinTransferredDuration(lower, upper))
            Else
                ' With no matching data the result is zero. That zero is cached like any computed
                ' value, so later calls with the same key keep returning zero for as long as the
                ' entry stays in MinTransferredDurationResults.
                MinTransferredDuration = TimeSpan.Zero
            End If
            ' Another caller may store the same key between the TryGetValue miss and this write,
            ' and AddOrUpdate handles either case. Because the update delegate returns this call's
            ' value and ignores the stored one, the most recent computation overwrites any earlier
            ' entry.
            MinTransferredDurationResults.AddOrUpdate(Key, MinTransferredDuration, Function(x, y) MinTransferredDuration)
        End If
    End Function

#Region "Overloads"
    ''' <summary>
    ''' Every AverageTransferredDuration overload passes 0 and Integer.MaxValue as bounds, so none
    ''' of them narrows the range; a caller who needs bounds must use the seven-argument form
    ''' directly. This overload also leaves every filter at its default.
    ''' </summary>
    Public Function AverageTransferredDuration() As TimeSpan
        Return AverageTransferredDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Overloads taking a time stamp forward it first. Any agent, conversation type, skill or
    ''' language missing from the signature is forwarded as Nothing or ConversationType.Undefined.
    ''' </summary>
    Public Function AverageTransferredDuration(timeStamp As TimeStamp) As TimeSpan
        Return AverageTransferredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageTransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent) As TimeSpan
        Return AverageTransferredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageTransferredDuration(timeStamp As TimeStamp, conversationType As ConversationType) As TimeSpan
        Return AverageTransferredDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageTransferredDuration(timeStamp As TimeStamp, skill As Struct_Skill) As TimeSpan
        Return AverageTransferredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageTransferredDuration(timeStamp As TimeStamp, language As Struct_Language) As TimeSpan
        Return AverageTransferredDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function AverageTransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType) As TimeSpan
        Return AverageTransferredDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' This overload and the next differ only in whether the third argument is a Struct_Skill or a
    ''' Struct_Language. A literal Nothing there is ambiguous between them, so callers must pass a
    ''' typed value.
    ''' </summary>
    Public Function AverageTransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill) As TimeSpan
        Return AverageTransferredDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageTransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return AverageTransferredDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function AverageTransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language) As TimeSpan
        Return AverageTransferredDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function AverageTransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
        Return AverageTransferredDuration(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageTransferredDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As TimeSpan
        Return AverageTransferredDuration(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function AverageTransferredDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
        Return AverageTransferredDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Conversation type, skill and language can be combined without an agent, which is forwarded
    ''' as Nothing.
    ''' </summary>
    Public Function AverageTransferredDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return AverageTransferredDuration(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function AverageTransferredDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As TimeSpan
        Return AverageTransferredDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function AverageTransferredDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return AverageTransferredDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The remaining overloads omit the time stamp and forward Nothing in its place. Each of them
    ''' still requires an agent as the first argument.
    ''' </summary>
    Public Function AverageTransferredDuration(agent As Struct_Agent, conversationType As ConversationType) As TimeSpan
        Return AverageTransferredDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageTransferredDuration(agent As Struct_Agent, skill As Struct_Skill) As TimeSpan
        Return AverageTransferredDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function AverageTransferredDuration(agent As Struct_Agent, language As Struct_Language) As TimeSpan
        Return AverageTransferredDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' This is the broadest form without a time stamp: agent, skill and language are forwarded, the
    ''' conversation type is Undefined, and the bounds cover the full 0 to Integer.MaxValue range.
    ''' </summary>
    Public Function AverageTransferredDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return AverageTransferredDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

#End Region
End Class
