' Answers maximum and minimum picked-duration queries over conversation statistics that can be
' narrowed by any mix of time stamp, agent, conversation type, skill and language, within a lower
' and upper bound. Each MaxPickedDuration overload fills the filters it does not take with
' Nothing, or with ConversationType.Undefined for the conversation type, and forwards to the
' seven-argument MaxPickedDuration. That method builds a RealtimeAgentConversationStatisticsKey
' and looks it up in the shared MaxPickedDurationResults cache. On a miss it computes the value
' from getConversationResultData and stores it. The MinPickedDuration overloads fill filters the
' same way and forward to the seven-argument MinPickedDuration, with lower fixed at 0 and upper
' set to Integer.MaxValue or to the caller's value. Because a computed result is written back
' under its key, a later call that finds the key returns the stored TimeSpan without scanning the
' data again.
Imports System.Collections.Concurrent
Imports System.Xml.Serialization
Imports DevExpress.XtraScheduler.Native
Imports RentaRen.CustomerDataObjects
Imports VellaTo.wellevex.Launch
Imports VellaTo.wellevex.Messaging.MQ
Imports VellaTo.RentaRen
Imports ProtoBuf
Imports ProtoBuf.Meta
Imports System.Reflection.Emit

Partial Public Class RealtimeAgentStatistics

    ''' <summary>
    ''' This is the first of the overloads that take a time stamp. Every MaxPickedDuration overload
    ''' requires explicit lower and upper values; none of them defaults the range. Both values go
    ''' unchanged into the key and into each histogram's MaxPickedDuration, so the same filters with
    ''' a different range get their own cache entry.
    ''' </summary>
    Public Function MaxPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan

        ' Leaving out the conversation type means passing ConversationType.Undefined, the value
        ' every Max overload without a conversationType parameter uses. A call through an overload
        ' therefore reaches the core with exactly the arguments a direct core call would use.
        Return MaxPickedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' Skill is the filter left out here. It goes to the core as Nothing, and language stays in its
    ''' place as the fifth core argument.
    ''' </summary>
    Public Function MaxPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan

        Return MaxPickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' This overload pins language to Nothing, while the neighbouring overload pins skill instead.
    ''' The compiler tells the two apart only by whether the fourth parameter is a Struct_Skill or a
    ''' Struct_Language.
    ''' </summary>
    Public Function MaxPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As TimeSpan

        Return MaxPickedDuration(timeStamp, agent, conversationType, skill, Nothing, lower, upper)

    End Function

    Public Function MaxPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan

        Return MaxPickedDuration(timeStamp, agent, conversationType, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' From here the agent is passed as Nothing, so these overloads combine a time stamp with
    ''' conversation type, skill and language but have no agent filter.
    ''' </summary>
    Public Function MaxPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As TimeSpan

        Return MaxPickedDuration(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)

    End Function

    Public Function MaxPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan

        Return MaxPickedDuration(timeStamp, Nothing, conversationType, skill, language, lower, upper)

    End Function

    Public Function MaxPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan

        Return MaxPickedDuration(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' Neither agent nor conversation type is given, so agent is Nothing and the conversation type
    ''' is ConversationType.Undefined.
    ''' </summary>
    Public Function MaxPickedDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan

        Return MaxPickedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)

    End Function


    ''' <summary>
    ''' The overloads without a time stamp start here. They send timeStamp to the core as Nothing,
    ''' and the remaining arguments keep their core order.
    ''' </summary>
    Public Function MaxPickedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan

        Return MaxPickedDuration(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)

    End Function


    Public Function MaxPickedDuration(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As TimeSpan

        Return MaxPickedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function

    Public Function MaxPickedDuration(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan

        Return MaxPickedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' Agent, skill and language are given without a conversation type, so
    ''' ConversationType.Undefined fills the third core position.
    ''' </summary>
    Public Function MaxPickedDuration(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan

        Return MaxPickedDuration(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)

    End Function


    Public Function MaxPickedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As TimeSpan

        Return MaxPickedDuration(Nothing, agent, conversationType, skill, Nothing, lower, upper)

    End Function

    Public Function MaxPickedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan

        Return MaxPickedDuration(Nothing, agent, conversationType, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' Every filter except the time stamp is passed, so this differs from a direct core call only
    ''' in leaving timeStamp as Nothing.
    ''' </summary>
    Public Function MaxPickedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan

        Return MaxPickedDuration(Nothing, agent, conversationType, skill, language, lower, upper)

    End Function


    ''' <summary>
    ''' With neither time stamp nor agent, both go as Nothing, and only conversation type, skill and
    ''' language can narrow the data.
    ''' </summary>
    Public Function MaxPickedDuration(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As TimeSpan

        Return MaxPickedDuration(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)

    End Function

    Public Function MaxPickedDuration(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan

        Return MaxPickedDuration(Nothing, Nothing, conversationType, Nothing, language, lower, upper)

    End Function

    Public Function MaxPickedDuration(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan

        Return MaxPickedDuration(Nothing, Nothing, conversationType, skill, language, lower, upper)

    End Function

    Public Function MaxPickedDuration(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan

        Return MaxPickedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)

    End Function


    ''' <summary>
    ''' These are the single-filter overloads. Each names one of agent, conversation type, skill or
    ''' language and leaves the other three at Nothing or ConversationType.Undefined; the time stamp
    ''' is also Nothing.
    ''' </summary>
    Public Function MaxPickedDuration(agent As GeneralDefinitions.Struct_Agent, lower As Integer, upper As Integer) As TimeSpan

        Return MaxPickedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function


    Public Function MaxPickedDuration(conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan

        Return MaxPickedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)

    End Function

    Public Function MaxPickedDuration(skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As TimeSpan

        Return MaxPickedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function

    Public Function MaxPickedDuration(language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan

        Return MaxPickedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function
    ''' <summary>
    ''' Every MaxPickedDuration overload ends here. The key combines all seven arguments, including
    ''' lower and upper, so a cache entry belongs to one filter set and one range together.
    ''' </summary>
    Public Function MaxPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Dim key As RealtimeAgentConversationStatisticsKey
        Dim result As TimeSpan
        ' The same seven values also choose the data, because getConversationResultData receives
        ' this key rather than the separate arguments.
        key = New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
        ' On a cache hit, TryGetValue fills result and the histogram scan is skipped entirely.
        If MaxPickedDurationResults.TryGetValue(key, result) = False Then

            ' getConversationResultData returns the entries selected by the key. Each entry
            ' exposes a Value whose ConversationHistogram is asked for its own MaxPickedDuration
            ' for lower and upper.
            Dim data = getConversationResultData(key)

            ' Enumerable.Max throws on an empty sequence of TimeSpan, so the no-data case is
            ' handled on its own branch.
            If data.Count > 0 Then
                ' The overall maximum is the largest of the per-entry maxima. For example, if two
                ' matching entries' histograms report 3 s and 7 s, result is 7 s.
                result = data.Max(Function(p) p.Value.ConversationHistogram.MaxPickedDuration(lower, upper))
            Else
                ' With no matching entries the answer is zero rather than an exception, and this
                ' zero is stored in the cache like any computed value.
                result = TimeSpan.Zero
            End If
            ' The update function returns result itself. If an entry for the key was added between
            ' the lookup and this call, it is overwritten with this call's value rather than kept.
            MaxPickedDurationResults.AddOrUpdate(key, result, Function(k, oldvalue) result)
        End If

        Return result

    End Function

    ''' <summary>
    ''' The parameterless form applies no filters and passes the widest range an Integer allows, 0
    ''' to Integer.MaxValue.
    ''' </summary>
    Public Function MinPickedDuration() As TimeSpan

        Return MinPickedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' No MinPickedDuration overload takes a lower bound from the caller, unlike the Max overloads.
    ''' Those without an upper parameter, from here to the single-filter forms, all forward 0 and
    ''' Integer.MaxValue.
    ''' </summary>
    Public Function MinPickedDuration(timeStamp As TimeStamp) As TimeSpan

        Return MinPickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

    End Function
    Public Function MinPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent) As TimeSpan

        Return MinPickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

    End Function
    Public Function MinPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType) As TimeSpan

        Return MinPickedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

    End Function
    Public Function MinPickedDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill) As TimeSpan

        Return MinPickedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

    End Function
    Public Function MinPickedDuration(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language) As TimeSpan

        Return MinPickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

    End Function
    ''' <summary>
    ''' From here the time stamp is paired with two or three other filters. Each omitted skill or
    ''' language becomes Nothing, and an omitted conversation type becomes
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Function MinPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType) As TimeSpan

        Return MinPickedDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

    End Function
    Public Function MinPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill) As TimeSpan

        Return MinPickedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

    End Function
    Public Function MinPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan

        Return MinPickedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

    End Function
    Public Function MinPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language) As TimeSpan

        Return MinPickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

    End Function
    ''' <summary>
    ''' This and the next overload are the widest timestamp forms here, each carrying agent,
    ''' conversation type and one of skill or language. A call needing all five filters has to use
    ''' the seven-argument form.
    ''' </summary>
    Public Function MinPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As TimeSpan

        Return MinPickedDuration(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)

    End Function
    Public Function MinPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As TimeSpan

        Return MinPickedDuration(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)

    End Function
    Public Function MinPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As TimeSpan

        Return MinPickedDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)

    End Function
    Public Function MinPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan

        Return MinPickedDuration(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)

    End Function
    Public Function MinPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As TimeSpan

        Return MinPickedDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)

    End Function
    Public Function MinPickedDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan

        Return MinPickedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

    End Function
    ''' <summary>
    ''' The overloads without a time stamp start here and send timeStamp as Nothing, keeping the
    ''' remaining arguments in core order.
    ''' </summary>
    Public Function MinPickedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType) As TimeSpan

        Return MinPickedDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

    End Function
    Public Function MinPickedDuration(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill) As TimeSpan

        Return MinPickedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

    End Function
    Public Function MinPickedDuration(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language) As TimeSpan

        Return MinPickedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

    End Function
    Public Function MinPickedDuration(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan

        Return MinPickedDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

    End Function
    Public Function MinPickedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As TimeSpan

        Return MinPickedDuration(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)

    End Function
    Public Function MinPickedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As TimeSpan

        Return MinPickedDuration(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)

    End Function
    ''' <summary>
    ''' All four non-time filters are passed with the full default range. Only the time stamp is
    ''' left as Nothing.
    ''' </summary>
    Public Function MinPickedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan

        Return MinPickedDuration(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)

    End Function
    Public Function MinPickedDuration(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As TimeSpan

        Return MinPickedDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)

    End Function
    Public Function MinPickedDuration(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As TimeSpan

        Return MinPickedDuration(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)

    End Function
    Public Function MinPickedDuration(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan

        Return MinPickedDuration(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)

    End Function
    Public Function MinPickedDuration(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan

        Return MinPickedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

    End Function
    ''' <summary>
    ''' These are the single-filter Min overloads. Each leaves the time stamp and the other three
    ''' filters at Nothing or Undefined, with the range 0 to Integer.MaxValue.
    ''' </summary>
    Public Function MinPickedDuration(agent As GeneralDefinitions.Struct_Agent) As TimeSpan

        Return MinPickedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

    End Function
    Public Function MinPickedDuration(conversationType As ConversationType) As TimeSpan

        Return MinPickedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

    End Function
    Public Function MinPickedDuration(skill As GeneralDefinitions.Struct_Skill) As TimeSpan

        Return MinPickedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

    End Function
    Public Function MinPickedDuration(language As GeneralDefinitions.Struct_Language) As TimeSpan

        Return MinPickedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

    End Function
    ''' <summary>
    ''' From here the caller supplies only upper, and lower is always 0. For example,
    ''' MinPickedDuration(10) forwards lower 0 and upper 10 with no filters at all.
    ''' </summary>
    Public Function MinPickedDuration(upper As Integer) As TimeSpan

        Return MinPickedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)

    End Function
    ''' <summary>
    ''' The timestamp forms with an upper bound follow the same filter combinations as the unbounded
    ''' timestamp group, swapping Integer.MaxValue for the caller's upper.
    ''' </summary>
    Public Function MinPickedDuration(timeStamp As TimeStamp, upper As Integer) As TimeSpan

        Return MinPickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)

    End Function
    Public Function MinPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, upper As Integer) As TimeSpan

        Return MinPickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)

    End Function
    Public Function MinPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As TimeSpan

        Return MinPickedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)

    End Function
    Public Function MinPickedDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As TimeSpan

        Return MinPickedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)

    End Function
    Public Function MinPickedDuration(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan

        Return MinPickedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)

    End Function
    Public Function MinPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, upper As Integer) As TimeSpan

        Return MinPickedDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)

    End Function
    Public Function MinPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As TimeSpan

        Return MinPickedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)

    End Function
    ''' <summary>
    ''' Agent, skill and language are carried with an upper bound, and the conversation type falls
    ''' back to ConversationType.Undefined.
    ''' </summary>
    Public Function MinPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan

        Return MinPickedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)

    End Function
    Public Function MinPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan

        Return MinPickedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)

    End Function
    ''' <summary>
    ''' Agent and conversation type are combined with one of skill or language. The other becomes
    ''' Nothing, and the range passed on is 0 to upper.
    ''' </summary>
    Public Function MinPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As TimeSpan

        Return MinPickedDuration(timeStamp, agent, conversationType, skill, Nothing, 0, upper)

    End Function
    Public Function MinPickedDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan

        Return MinPickedDuration(timeStamp, agent, conversationType, Nothing, language, 0, upper)

    End Function
    Public Function MinPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As TimeSpan

        Return MinPickedDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)

    End Function
    ''' <summary>
    ''' Without an agent, this passes conversation type, skill and language, so agent goes as
    ''' Nothing.
    ''' </summary>
    Public Function MinPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan

        Return MinPickedDuration(timeStamp, Nothing, conversationType, skill, language, 0, upper)

    End Function
    Public Function MinPickedDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan

        Return MinPickedDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)

    End Function
    Public Function MinPickedDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan

        Return MinPickedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)

    End Function
    ''' <summary>
    ''' The bounded overloads without a time stamp all take an agent. Any other bounded combination
    ''' without a time stamp, apart from the unfiltered MinPickedDuration(upper), goes through the
    ''' seven-argument form.
    ''' </summary>
    Public Function MinPickedDuration(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, upper As Integer) As TimeSpan

        Return MinPickedDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)

    End Function
    Public Function MinPickedDuration(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As TimeSpan

        Return MinPickedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)

    End Function
    ''' <summary>
    ''' This is the last forward: agent and language with an upper bound. Skill stays Nothing and
    ''' the conversation type stays ConversationType.Undefined.
    ''' </summary>
    Public Function MinPickedDuration(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, upper As Integer) As TimeSpan

        Return MinPickedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)

    End Function
End Class
