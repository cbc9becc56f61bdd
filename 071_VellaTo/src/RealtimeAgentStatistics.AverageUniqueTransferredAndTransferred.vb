' Answers two statistics queries, AverageUniqueTransferred and Transferred, through ladders of
' overloads that each fill in the arguments they do not take and forward to one seven-argument
' form per statistic. An omitted timestamp, agent, skill or language is passed as Nothing, which
' Visual Basic reads as a null reference for a class and as the default value for a structure. An
' omitted conversation type is passed as VellaTo.ConversationType.Undefined. The full
' AverageUniqueTransferred form builds a RealtimeAgentConversationStatisticsKey from all seven
' values and checks AverageUniqueTransferredResults; only on a miss does it load data through
' getConversationResultData, average it and store the result under that key. Every Transferred
' overload passes 0 as the lower bound and either Integer.MaxValue or the caller's upper as the
' upper bound.
Imports System.Collections.Concurrent


Partial Public Class RealtimeAgentStatistics

    ''' <summary>
    ''' Timestamp, agent, type and language form. Only the skill slot is filled with Nothing, and
    ''' lower and upper pass through unchanged, so both bounds become part of the cache key built in
    ''' the full form.
    ''' </summary>
    Public Function AverageUniqueTransferred(ByVal timeStamp As VellaTo.TimeStamp, ByVal agent As VellaTo.GeneralDefinitions.Struct_Agent, ByVal conversationType As VellaTo.ConversationType, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueTransferred(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Timestamp, type and skill form. The agent and language slots become Nothing. The caller's
    ''' type is forwarded as is, so passing Undefined here gives the same seven arguments as the
    ''' skill-only call at that timestamp.
    ''' </summary>
    Public Function AverageUniqueTransferred(ByVal timeStamp As VellaTo.TimeStamp, ByVal conversationType As VellaTo.ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueTransferred(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Adds a language to the previous form. Overloads are told apart only by the count and types
    ''' of their parameters, so a new filter combination must not repeat a signature that already
    ''' exists here.
    ''' </summary>
    Public Function AverageUniqueTransferred(ByVal timeStamp As VellaTo.TimeStamp, ByVal conversationType As VellaTo.ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueTransferred(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' The conversation type comes before the language in this signature. That matches the
    ''' positional order the full form expects: timestamp, agent, type, skill, language.
    ''' </summary>
    Public Function AverageUniqueTransferred(ByVal timeStamp As VellaTo.TimeStamp, ByVal conversationType As VellaTo.ConversationType, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueTransferred(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' With no conversation type supplied, the named Undefined member is passed explicitly instead
    ''' of leaving the enum slot to Nothing, which for an enum would mean its zero value.
    ''' </summary>
    Public Function AverageUniqueTransferred(ByVal timeStamp As VellaTo.TimeStamp, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueTransferred(timeStamp, Nothing, VellaTo.ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Forms without a timestamp pass Nothing in the first position. For this one the key therefore
    ''' receives an empty timestamp, skill and language alongside the caller's agent, type and
    ''' range.
    ''' </summary>
    Public Function AverageUniqueTransferred(ByVal agent As VellaTo.GeneralDefinitions.Struct_Agent, ByVal conversationType As VellaTo.ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueTransferred(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Agent and skill only. The type falls back to Undefined and the timestamp and language to
    ''' Nothing, so the result is averaged over whatever getConversationResultData returns for that
    ''' combination.
    ''' </summary>
    Public Function AverageUniqueTransferred(ByVal agent As VellaTo.GeneralDefinitions.Struct_Agent, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueTransferred(Nothing, agent, VellaTo.ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function AverageUniqueTransferred(ByVal agent As VellaTo.GeneralDefinitions.Struct_Agent, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueTransferred(Nothing, agent, VellaTo.ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent, skill and language form. This is the widest filter set among the forms that take
    ''' neither a timestamp nor a conversation type.
    ''' </summary>
    Public Function AverageUniqueTransferred(ByVal agent As VellaTo.GeneralDefinitions.Struct_Agent, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueTransferred(Nothing, agent, VellaTo.ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function AverageUniqueTransferred(ByVal agent As VellaTo.GeneralDefinitions.Struct_Agent, ByVal conversationType As VellaTo.ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueTransferred(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function AverageUniqueTransferred(ByVal agent As VellaTo.GeneralDefinitions.Struct_Agent, ByVal conversationType As VellaTo.ConversationType, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueTransferred(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent, type, skill and language with no timestamp. Of all the forwarding overloads, this one
    ''' fills only the timestamp slot with Nothing.
    ''' </summary>
    Public Function AverageUniqueTransferred(ByVal agent As VellaTo.GeneralDefinitions.Struct_Agent, ByVal conversationType As VellaTo.ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueTransferred(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Type and skill only. Both the timestamp and the agent slots become Nothing before the full
    ''' form builds its key.
    ''' </summary>
    Public Function AverageUniqueTransferred(ByVal conversationType As VellaTo.ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueTransferred(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function AverageUniqueTransferred(ByVal conversationType As VellaTo.ConversationType, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueTransferred(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function AverageUniqueTransferred(ByVal conversationType As VellaTo.ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueTransferred(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Skill and language only. This form combines an Undefined type with an empty timestamp and
    ''' agent.
    ''' </summary>
    Public Function AverageUniqueTransferred(ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueTransferred(Nothing, Nothing, VellaTo.ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent only, apart from the range. The type becomes Undefined and the other three filters
    ''' become Nothing.
    ''' </summary>
    Public Function AverageUniqueTransferred(ByVal agent As VellaTo.GeneralDefinitions.Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueTransferred(Nothing, agent, VellaTo.ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' A ConversationType argument picks this overload over the agent, skill or language forms,
    ''' because each of those needs its own distinct parameter type.
    ''' </summary>
    Public Function AverageUniqueTransferred(ByVal conversationType As VellaTo.ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueTransferred(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function AverageUniqueTransferred(ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueTransferred(Nothing, Nothing, VellaTo.ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Language only, with the range. All other filter slots are emptied and the type is Undefined,
    ''' so the cached value depends on just the language and the two bounds.
    ''' </summary>
    Public Function AverageUniqueTransferred(ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueTransferred(Nothing, Nothing, VellaTo.ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' All other AverageUniqueTransferred overloads funnel into this one. The parameter is named
    ''' ConversationType, the same as the enum. Inside this body the bare name means the parameter,
    ''' so the enum has to be written as VellaTo.ConversationType.
    ''' </summary>
    Public Function AverageUniqueTransferred(ByVal timeStamp As VellaTo.TimeStamp, ByVal agent As VellaTo.GeneralDefinitions.Struct_Agent, ByVal ConversationType As VellaTo.ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        ' The key carries every filter and both bounds, so the same filters with a different lower
        ' or upper get their own cached average. ConversationType here refers to the parameter, so
        ' the key stores the caller's value, not the enum type.
        Dim conversationStatisticKey As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
        ' Stays 0 until TryGetValue writes the stored value on a hit; on a miss the branch below
        ' assigns it before it is returned.
        Dim averageResult As Double
        ' On a hit the function returns straight away without calling getConversationResultData,
        ' so a repeated query costs one dictionary lookup. If two callers miss the same key at the
        ' same moment, both compute the average and the later AddOrUpdate replaces the earlier
        ' value.
        If (Not AverageUniqueTransferredResults.TryGetValue(conversationStatisticKey, averageResult)) Then
            ' The same key object that indexes the cache is handed to getConversationResultData,
            ' so data selection and caching both depend on the same seven values. The result is
            ' read as a collection of key/value pairs: its Count is checked and each element's
            ' Value exposes a ConversationHistogram.
            Dim conversationResults = getConversationResultData(conversationStatisticKey)
            ' Enumerable.Average throws InvalidOperationException on an empty sequence, so the
            ' empty case is handled separately. An empty result set therefore yields 0. That is
            ' the same value as a set whose conversations all average 0 unique transfers.
            If (conversationResults.Count > 0) Then
                ' This is the mean of the per-entry average unique transferred counts, returned as
                ' a Double. For example, counts of 1, 2 and 4 give 7 / 3, about 2.333.
                averageResult = conversationResults.Average(Function(c) c.Value.ConversationHistogram.AverageUniqueTransferred(lower, upper))
            Else
                ' This 0 is stored as well as returned, so later calls with the same key get 0
                ' from the cache without asking getConversationResultData again.
                averageResult = 0
            End If
            ' Adds the key when it is absent. If another caller added it after the TryGetValue
            ' above, the update function ignores the stored value and writes this call's result
            ' instead.
            AverageUniqueTransferredResults.AddOrUpdate(conversationStatisticKey, averageResult, Function(c, v) averageResult)
        End If
        ' On both paths this is the value the cache held or was just given for this key.
        Return averageResult
    End Function

    ''' <summary>
    ''' Parameterless form. All filters are empty, the type is Undefined, and the range runs from 0
    ''' to Integer.MaxValue (2147483647), the widest non-negative Integer range.
    ''' </summary>
    Public Function Transferred() As Integer
        Return Transferred(Nothing, Nothing, VellaTo.ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Transferred overloads that take no upper argument all forward the range 0 to
    ''' Integer.MaxValue, so only the filters differ between them.
    ''' </summary>
    Public Function Transferred(ByVal timeStamp As VellaTo.TimeStamp) As Integer
        Return Transferred(timeStamp, Nothing, VellaTo.ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp and agent. The type becomes Undefined and the skill and language slots become
    ''' Nothing.
    ''' </summary>
    Public Function Transferred(ByVal timeStamp As VellaTo.TimeStamp, ByVal agent As VellaTo.GeneralDefinitions.Struct_Agent) As Integer
        Return Transferred(timeStamp, agent, VellaTo.ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' An enum argument matches this ConversationType parameter exactly, so this overload wins over
    ''' Transferred(timeStamp, upper), while a plain Integer binds to the upper-bound form instead.
    ''' </summary>
    Public Function Transferred(ByVal timeStamp As VellaTo.TimeStamp, ByVal conversationType As VellaTo.ConversationType) As Integer
        Return Transferred(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Transferred(ByVal timeStamp As VellaTo.TimeStamp, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill) As Integer
        Return Transferred(timeStamp, Nothing, VellaTo.ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Transferred(ByVal timeStamp As VellaTo.TimeStamp, ByVal language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return Transferred(timeStamp, Nothing, VellaTo.ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp, agent and type. Only skill and language are emptied before the range 0 to
    ''' Integer.MaxValue is added.
    ''' </summary>
    Public Function Transferred(ByVal timeStamp As VellaTo.TimeStamp, ByVal agent As VellaTo.GeneralDefinitions.Struct_Agent, ByVal conversationType As VellaTo.ConversationType) As Integer
        Return Transferred(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Transferred(ByVal timeStamp As VellaTo.TimeStamp, ByVal agent As VellaTo.GeneralDefinitions.Struct_Agent, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill) As Integer
        Return Transferred(timeStamp, agent, VellaTo.ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp, agent, skill and language, with no type. The slot order is still fixed by the
    ''' full form, so the type sits between agent and skill as Undefined.
    ''' </summary>
    Public Function Transferred(ByVal timeStamp As VellaTo.TimeStamp, ByVal agent As VellaTo.GeneralDefinitions.Struct_Agent, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return Transferred(timeStamp, agent, VellaTo.ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function Transferred(ByVal timeStamp As VellaTo.TimeStamp, ByVal agent As VellaTo.GeneralDefinitions.Struct_Agent, ByVal language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return Transferred(timeStamp, agent, VellaTo.ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function Transferred(ByVal timeStamp As VellaTo.TimeStamp, ByVal agent As VellaTo.GeneralDefinitions.Struct_Agent, ByVal conversationType As VellaTo.ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill) As Integer
        Return Transferred(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Transferred(ByVal timeStamp As VellaTo.TimeStamp, ByVal agent As VellaTo.GeneralDefinitions.Struct_Agent, ByVal conversationType As VellaTo.ConversationType, ByVal language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return Transferred(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp, type and skill. The agent and language slots become Nothing.
    ''' </summary>
    Public Function Transferred(ByVal timeStamp As VellaTo.TimeStamp, ByVal conversationType As VellaTo.ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill) As Integer
        Return Transferred(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Transferred(ByVal timeStamp As VellaTo.TimeStamp, ByVal conversationType As VellaTo.ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return Transferred(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function Transferred(ByVal timeStamp As VellaTo.TimeStamp, ByVal conversationType As VellaTo.ConversationType, ByVal language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return Transferred(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timestamp, skill and language. This is the only form in this group that leaves both agent
    ''' and type unset.
    ''' </summary>
    Public Function Transferred(ByVal timeStamp As VellaTo.TimeStamp, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return Transferred(timeStamp, Nothing, VellaTo.ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Forms without a timestamp begin here. Each one puts Nothing in the first position and keeps
    ''' the default range.
    ''' </summary>
    Public Function Transferred(ByVal agent As VellaTo.GeneralDefinitions.Struct_Agent, ByVal conversationType As VellaTo.ConversationType) As Integer
        Return Transferred(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Transferred(ByVal agent As VellaTo.GeneralDefinitions.Struct_Agent, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill) As Integer
        Return Transferred(Nothing, agent, VellaTo.ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Transferred(ByVal agent As VellaTo.GeneralDefinitions.Struct_Agent, ByVal language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return Transferred(Nothing, agent, VellaTo.ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent, skill and language, with an Undefined type and no timestamp.
    ''' </summary>
    Public Function Transferred(ByVal agent As VellaTo.GeneralDefinitions.Struct_Agent, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return Transferred(Nothing, agent, VellaTo.ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function Transferred(ByVal agent As VellaTo.GeneralDefinitions.Struct_Agent, ByVal conversationType As VellaTo.ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill) As Integer
        Return Transferred(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Transferred(ByVal agent As VellaTo.GeneralDefinitions.Struct_Agent, ByVal conversationType As VellaTo.ConversationType, ByVal language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return Transferred(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent, type, skill and language. Of the overloads without an upper argument, only the
    ''' timestamp slot is Nothing here.
    ''' </summary>
    Public Function Transferred(ByVal agent As VellaTo.GeneralDefinitions.Struct_Agent, ByVal conversationType As VellaTo.ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return Transferred(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type and skill, with Nothing for the timestamp, agent and language.
    ''' </summary>
    Public Function Transferred(ByVal conversationType As VellaTo.ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill) As Integer
        Return Transferred(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Transferred(ByVal conversationType As VellaTo.ConversationType, ByVal language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return Transferred(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function Transferred(ByVal conversationType As VellaTo.ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return Transferred(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language only, with an Undefined type.
    ''' </summary>
    Public Function Transferred(ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return Transferred(Nothing, Nothing, VellaTo.ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Single-filter forms start here. Each one empties every slot but its own and keeps the range
    ''' 0 to Integer.MaxValue.
    ''' </summary>
    Public Function Transferred(ByVal agent As VellaTo.GeneralDefinitions.Struct_Agent) As Integer
        Return Transferred(Nothing, agent, VellaTo.ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type only. An enum argument binds here; an Integer argument binds to Transferred(upper)
    ''' below.
    ''' </summary>
    Public Function Transferred(ByVal conversationType As VellaTo.ConversationType) As Integer
        Return Transferred(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Transferred(ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill) As Integer
        Return Transferred(Nothing, Nothing, VellaTo.ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Language only. Timestamp, agent and skill are Nothing and the type is Undefined.
    ''' </summary>
    Public Function Transferred(ByVal language As VellaTo.GeneralDefinitions.Struct_Language) As Integer
        Return Transferred(Nothing, Nothing, VellaTo.ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' With a single Integer argument, this form sends the range 0 to that value with every filter
    ''' empty; for example, Transferred(10) forwards the range 0 to 10. No Transferred overload
    ''' takes a lower bound, so every one of them passes 0.
    ''' </summary>
    Public Function Transferred(ByVal upper As Integer) As Integer
        Return Transferred(Nothing, Nothing, VellaTo.ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Upper-bound forms start here. They keep lower at 0 and replace Integer.MaxValue with the
    ''' caller's value; for example, Transferred(ts, 50) forwards ts, Nothing, Undefined, Nothing,
    ''' Nothing, 0, 50.
    ''' </summary>
    Public Function Transferred(ByVal timeStamp As VellaTo.TimeStamp, ByVal upper As Integer) As Integer
        Return Transferred(timeStamp, Nothing, VellaTo.ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function Transferred(ByVal timeStamp As VellaTo.TimeStamp, ByVal agent As VellaTo.GeneralDefinitions.Struct_Agent, ByVal upper As Integer) As Integer
        Return Transferred(timeStamp, agent, VellaTo.ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Here too an enum second argument matches the type parameter exactly, which keeps the call
    ''' apart from the timestamp-and-agent or timestamp-and-skill forms.
    ''' </summary>
    Public Function Transferred(ByVal timeStamp As VellaTo.TimeStamp, ByVal conversationType As VellaTo.ConversationType, ByVal upper As Integer) As Integer
        Return Transferred(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function Transferred(ByVal timeStamp As VellaTo.TimeStamp, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return Transferred(timeStamp, Nothing, VellaTo.ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function Transferred(ByVal timeStamp As VellaTo.TimeStamp, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return Transferred(timeStamp, Nothing, VellaTo.ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function Transferred(ByVal timeStamp As VellaTo.TimeStamp, ByVal agent As VellaTo.GeneralDefinitions.Struct_Agent, ByVal conversationType As VellaTo.ConversationType, ByVal upper As Integer) As Integer
        Return Transferred(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function Transferred(ByVal timeStamp As VellaTo.TimeStamp, ByVal agent As VellaTo.GeneralDefinitions.Struct_Agent, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return Transferred(timeStamp, agent, VellaTo.ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Timestamp, agent, skill and language with an upper bound. The type is Undefined.
    ''' </summary>
    Public Function Transferred(ByVal timeStamp As VellaTo.TimeStamp, ByVal agent As VellaTo.GeneralDefinitions.Struct_Agent, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return Transferred(timeStamp, agent, VellaTo.ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function Transferred(ByVal timeStamp As VellaTo.TimeStamp, ByVal agent As VellaTo.GeneralDefinitions.Struct_Agent, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return Transferred(timeStamp, agent, VellaTo.ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function Transferred(ByVal timeStamp As VellaTo.TimeStamp, ByVal agent As VellaTo.GeneralDefinitions.Struct_Agent, ByVal conversationType As VellaTo.ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return Transferred(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function Transferred(ByVal timeStamp As VellaTo.TimeStamp, ByVal agent As VellaTo.GeneralDefinitions.Struct_Agent, ByVal conversationType As VellaTo.ConversationType, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return Transferred(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Timestamp, type and skill with an upper bound. The agent and language slots become Nothing.
    ''' </summary>
    Public Function Transferred(ByVal timeStamp As VellaTo.TimeStamp, ByVal conversationType As VellaTo.ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return Transferred(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function Transferred(ByVal timeStamp As VellaTo.TimeStamp, ByVal conversationType As VellaTo.ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return Transferred(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Function Transferred(ByVal timeStamp As VellaTo.TimeStamp, ByVal conversationType As VellaTo.ConversationType, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return Transferred(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function Transferred(ByVal timeStamp As VellaTo.TimeStamp, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return Transferred(timeStamp, Nothing, VellaTo.ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Upper-bound forms without a timestamp start here. The first argument is Nothing and lower is
    ''' 0.
    ''' </summary>
    Public Function Transferred(ByVal agent As VellaTo.GeneralDefinitions.Struct_Agent, ByVal conversationType As VellaTo.ConversationType, ByVal upper As Integer) As Integer
        Return Transferred(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function Transferred(ByVal agent As VellaTo.GeneralDefinitions.Struct_Agent, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return Transferred(Nothing, agent, VellaTo.ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function Transferred(ByVal agent As VellaTo.GeneralDefinitions.Struct_Agent, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return Transferred(Nothing, agent, VellaTo.ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent, skill and language with an upper bound and an Undefined type.
    ''' </summary>
    Public Function Transferred(ByVal agent As VellaTo.GeneralDefinitions.Struct_Agent, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return Transferred(Nothing, agent, VellaTo.ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function Transferred(ByVal agent As VellaTo.GeneralDefinitions.Struct_Agent, ByVal conversationType As VellaTo.ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return Transferred(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function Transferred(ByVal agent As VellaTo.GeneralDefinitions.Struct_Agent, ByVal conversationType As VellaTo.ConversationType, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return Transferred(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent, type, skill and language with an upper bound. Only the timestamp is Nothing, so this
    ''' is the closest of all the overloads to the full form.
    ''' </summary>
    Public Function Transferred(ByVal agent As VellaTo.GeneralDefinitions.Struct_Agent, ByVal conversationType As VellaTo.ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return Transferred(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Type and skill with an upper bound. The timestamp, agent and language slots become Nothing.
    ''' </summary>
    Public Function Transferred(ByVal conversationType As VellaTo.ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return Transferred(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function Transferred(ByVal conversationType As VellaTo.ConversationType, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return Transferred(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function Transferred(ByVal conversationType As VellaTo.ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return Transferred(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Skill and language with an upper bound. The type is Undefined and the timestamp and agent
    ''' are Nothing.
    ''' </summary>
    Public Function Transferred(ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return Transferred(Nothing, Nothing, VellaTo.ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent with an upper bound. An Integer second argument binds here; a ConversationType binds
    ''' to Transferred(agent, conversationType).
    ''' </summary>
    Public Function Transferred(ByVal agent As VellaTo.GeneralDefinitions.Struct_Agent, ByVal upper As Integer) As Integer
        Return Transferred(Nothing, agent, VellaTo.ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Type with an upper bound. All other filters are empty and lower stays 0, so
    ''' Transferred(type, 5) forwards the range 0 to 5.
    ''' </summary>
    Public Function Transferred(ByVal conversationType As VellaTo.ConversationType, ByVal upper As Integer) As Integer
        Return Transferred(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function
End Class
