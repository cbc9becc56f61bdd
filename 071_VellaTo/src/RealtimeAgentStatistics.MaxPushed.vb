' Answers "largest pushed count" queries over realtime agent conversation statistics, filtered by
' any mix of time stamp, agent, conversation type, skill, language and a lower..upper range. Every
' MaxPushed overload fills the arguments it lacks with defaults and calls the seven-argument
' MaxPushed. That method builds a RealtimeAgentConversationStatisticsKey and looks it up in
' MaxPushedResults. On a miss it fetches the matching entries through getConversationResultData,
' reduces them to one number and stores it under the key. MaxPushedResults is shared across calls,
' so a repeated query returns the stored number. The MinPushed overloads follow the same
' forwarding pattern, always passing 0 and Integer.MaxValue as the range to a seven-argument
' MinPushed.
Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions


Partial Public Class RealtimeAgentStatistics

    ''' <summary>
    ''' Overloads that take only upper pass Nothing in the lower slot. For an Integer parameter,
    ''' Nothing is 0, so MaxPushed(ts, 10) builds its key from the same arguments as MaxPushed(ts,
    ''' 0, 10). Filters the caller leaves out are passed as Nothing, meaning the type's default
    ''' value, or as ConversationType.Undefined, and those defaults become part of the key.
    ''' </summary>
    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Integer
        Return MaxPushed(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, Nothing, upper)
    End Function

    ''' <summary>
    ''' Every forwarder passes its arguments in the fixed order timeStamp, agent, conversationType,
    ''' skill, language, lower, upper. Nothing converts to any of these types, so a Nothing placed
    ''' in the wrong slot still compiles. New overloads should copy this order exactly.
    ''' </summary>
    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal upper As Integer) As Integer
        Return MaxPushed(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, Nothing, upper)
    End Function

    ''' <summary>
    ''' ConversationType.Undefined is what every overload without a conversation type passes. A
    ''' caller who passes Undefined explicitly therefore gets the same key as a caller who leaves
    ''' the type out.
    ''' </summary>
    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return MaxPushed(timeStamp, Nothing, conversationType, Nothing, Nothing, Nothing, upper)
    End Function

    ''' <summary>
    ''' This overload filters on time stamp and skill only. Agent and language stay at their
    ''' defaults, and the conversation type is Undefined.
    ''' </summary>
    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MaxPushed(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, Nothing, upper)
    End Function

    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MaxPushed(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, Nothing, upper)
    End Function

    ''' <summary>
    ''' Two-filter combinations start here. In each one, the filters not named in the signature go
    ''' through as Nothing or Undefined in their fixed slots.
    ''' </summary>
    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return MaxPushed(timeStamp, agent, conversationType, Nothing, Nothing, Nothing, upper)
    End Function

    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MaxPushed(timeStamp, agent, ConversationType.Undefined, skill, Nothing, Nothing, upper)
    End Function

    ''' <summary>
    ''' This overload sets agent, skill and language together, while the conversation type stays
    ''' Undefined. It is the widest combination in the upper-only set that keeps a time stamp.
    ''' </summary>
    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MaxPushed(timeStamp, agent, ConversationType.Undefined, skill, language, Nothing, upper)
    End Function

    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MaxPushed(timeStamp, agent, ConversationType.Undefined, Nothing, language, Nothing, upper)
    End Function

    ''' <summary>
    ''' None of the upper-only overloads sets all five filters at once. To use all five, call the
    ''' seven-argument MaxPushed directly and pass 0 as lower, which matches what these overloads
    ''' do.
    ''' </summary>
    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MaxPushed(timeStamp, agent, conversationType, skill, Nothing, Nothing, upper)
    End Function

    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MaxPushed(timeStamp, agent, conversationType, Nothing, language, Nothing, upper)
    End Function

    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MaxPushed(timeStamp, Nothing, conversationType, skill, Nothing, Nothing, upper)
    End Function

    ''' <summary>
    ''' Conversation type, skill and language are set here, with the time stamp kept. Only the agent
    ''' slot is defaulted.
    ''' </summary>
    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MaxPushed(timeStamp, Nothing, conversationType, skill, language, Nothing, upper)
    End Function

    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MaxPushed(timeStamp, Nothing, conversationType, Nothing, language, Nothing, upper)
    End Function

    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MaxPushed(timeStamp, Nothing, ConversationType.Undefined, skill, language, Nothing, upper)
    End Function

    ''' <summary>
    ''' The overloads from here on take no time stamp and pass Nothing in that slot, so the key
    ''' carries TimeStamp's default value. Which entries match such a key is decided by the key and
    ''' by getConversationResultData.
    ''' </summary>
    Public Function MaxPushed(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return MaxPushed(Nothing, agent, conversationType, Nothing, Nothing, Nothing, upper)
    End Function

    Public Function MaxPushed(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MaxPushed(Nothing, agent, ConversationType.Undefined, skill, Nothing, Nothing, upper)
    End Function

    Public Function MaxPushed(ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MaxPushed(Nothing, agent, ConversationType.Undefined, Nothing, language, Nothing, upper)
    End Function

    Public Function MaxPushed(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MaxPushed(Nothing, agent, ConversationType.Undefined, skill, language, Nothing, upper)
    End Function

    Public Function MaxPushed(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MaxPushed(Nothing, agent, conversationType, skill, Nothing, Nothing, upper)
    End Function

    Public Function MaxPushed(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MaxPushed(Nothing, agent, conversationType, Nothing, language, Nothing, upper)
    End Function

    ''' <summary>
    ''' This is the widest overload without a time stamp. Four filters are given, and only timeStamp
    ''' and lower take defaults.
    ''' </summary>
    Public Function MaxPushed(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MaxPushed(Nothing, agent, conversationType, skill, language, Nothing, upper)
    End Function

    Public Function MaxPushed(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MaxPushed(Nothing, Nothing, conversationType, skill, Nothing, Nothing, upper)
    End Function

    Public Function MaxPushed(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MaxPushed(Nothing, Nothing, conversationType, Nothing, language, Nothing, upper)
    End Function

    Public Function MaxPushed(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MaxPushed(Nothing, Nothing, conversationType, skill, language, Nothing, upper)
    End Function

    Public Function MaxPushed(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MaxPushed(Nothing, Nothing, ConversationType.Undefined, skill, language, Nothing, upper)
    End Function

    ''' <summary>
    ''' The single-filter overloads begin here. Each sets exactly one of agent, conversation type,
    ''' skill or language, and leaves the time stamp and the other filters at their defaults.
    ''' </summary>
    Public Function MaxPushed(ByVal agent As Struct_Agent, ByVal upper As Integer) As Integer
        Return MaxPushed(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, Nothing, upper)
    End Function

    Public Function MaxPushed(ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return MaxPushed(Nothing, Nothing, conversationType, Nothing, Nothing, Nothing, upper)
    End Function

    Public Function MaxPushed(ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MaxPushed(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, Nothing, upper)
    End Function

    Public Function MaxPushed(ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MaxPushed(Nothing, Nothing, ConversationType.Undefined, Nothing, language, Nothing, upper)
    End Function


    ''' <summary>
    ''' Only the range is given, so all five filters take their defaults. For example, MaxPushed(2,
    ''' 5) calls MaxPushed(Nothing, Nothing, Undefined, Nothing, Nothing, 2, 5).
    ''' </summary>
    Public Function MaxPushed(ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxPushed(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' From here on, each overload passes lower through as the caller gave it instead of forcing it
    ''' to 0. Apart from that, this set mirrors the upper-only set above, combination for
    ''' combination.
    ''' </summary>
    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxPushed(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxPushed(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxPushed(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxPushed(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxPushed(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxPushed(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxPushed(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Agent, skill and language are set with an explicit range, and only the conversation type is
    ''' left Undefined.
    ''' </summary>
    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxPushed(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxPushed(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxPushed(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxPushed(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxPushed(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxPushed(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxPushed(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxPushed(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' These range overloads carry no time stamp, so Nothing again stands in the timeStamp slot.
    ''' </summary>
    Public Function MaxPushed(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxPushed(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxPushed(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxPushed(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MaxPushed(ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxPushed(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function MaxPushed(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxPushed(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function MaxPushed(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxPushed(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxPushed(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxPushed(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MaxPushed(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxPushed(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    Public Function MaxPushed(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxPushed(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxPushed(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxPushed(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MaxPushed(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxPushed(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Function MaxPushed(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxPushed(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' The single-filter overloads with an explicit range are the last MaxPushed forwarders. Each
    ''' one sets one filter plus lower and upper.
    ''' </summary>
    Public Function MaxPushed(ByVal agent As Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxPushed(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxPushed(ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxPushed(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxPushed(ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxPushed(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MaxPushed(ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxPushed(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' This is the only MaxPushed overload that does real work; every other overload ends here. The
    ''' result is the largest pushed count over all entries that match the filters, or 0 when no
    ''' entry matches. It is computed at most once per distinct key for as long as MaxPushedResults
    ''' holds that key.
    ''' </summary>
    Public Function MaxPushed(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal ConversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        ' The key includes lower and upper, so queries that differ only in their range are
        ' computed and stored separately. For example, (ts, 0, 10) and (ts, 1, 10) each get their
        ' own entry in MaxPushedResults.
        Dim conversationKey = New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
        Dim oRes As Integer
        ' On a hit, oRes already holds the stored value, and getConversationResultData is not
        ' called at all.
        If Not MaxPushedResults.TryGetValue(conversationKey, oRes) Then

            ' The key itself is passed as the whole filter, so conversationKey must carry every
            ' criterion the lookup needs.
            Dim oStatSet As IEnumerable(Of KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry)) = getConversationResultData(conversationKey)

            ' The Count > 0 guard matters because Enumerable.Max over an empty Integer sequence
            ' throws InvalidOperationException. Count enumerates oStatSet once, and Max enumerates
            ' it a second time.
            If oStatSet.Count > 0 Then
                ' Each entry is reduced to one number, the largest pushed count of its histogram
                ' bins in lower..upper, and the largest of those is the result. For example, entries
                ' giving 3, 7 and 5 return 7.
                oRes = oStatSet.Max(Function(s) s.Value.ConversationHistogram.MaxTotalPushed(lower, upper))
            Else
                ' When no entry matches, the result is 0, and that 0 is stored like any other
                ' result. A later call with the same key returns the stored 0 from
                ' MaxPushedResults without querying again.
                oRes = 0
            End If

            ' Two callers can both miss on the same key and both compute a value. The update
            ' function ignores whatever value is already present and writes this call's oRes, so
            ' the last writer's result is what stays in MaxPushedResults.
            MaxPushedResults.AddOrUpdate(conversationKey, oRes, Function(p1, p2) oRes)
        End If
        ' A cache hit and a fresh computation both end here with the value held in oRes.
        Return oRes

    End Function


    ''' <summary>
    ''' Unlike MaxPushed, the MinPushed overloads take no range parameters. Each one shown passes 0
    ''' and Integer.MaxValue as lower and upper. This one also leaves every filter at its default.
    ''' </summary>
    Public Function MinPushed() As Integer
        Return MinPushed(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' This overload uses the time stamp as its only filter. The other filters default exactly as
    ''' they do in the MaxPushed overloads.
    ''' </summary>
    Public Function MinPushed(ByVal timeStamp As TimeStamp) As Integer
        Return MinPushed(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent) As Integer
        Return MinPushed(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Conversation type is given with a time stamp here. Agent, skill and language take their
    ''' defaults.
    ''' </summary>
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As Integer
        Return MinPushed(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill) As Integer
        Return MinPushed(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language) As Integer
        Return MinPushed(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Two-filter MinPushed combinations with a time stamp start here. They keep the same slot
    ''' order as MaxPushed.
    ''' </summary>
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType) As Integer
        Return MinPushed(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill) As Integer
        Return MinPushed(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return MinPushed(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language) As Integer
        Return MinPushed(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent and conversation type are combined with a skill here, and language is defaulted.
    ''' </summary>
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer
        Return MinPushed(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer
        Return MinPushed(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer
        Return MinPushed(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return MinPushed(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer
        Return MinPushed(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return MinPushed(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' These MinPushed overloads have no time stamp, so Nothing fills the timeStamp slot. The range
    ''' is still 0..Integer.MaxValue.
    ''' </summary>
    Public Function MinPushed(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType) As Integer
        Return MinPushed(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' This overload filters by agent and skill. It is the last forwarder in this file.
    ''' </summary>
    Public Function MinPushed(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill) As Integer
        Return MinPushed(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function


End Class
