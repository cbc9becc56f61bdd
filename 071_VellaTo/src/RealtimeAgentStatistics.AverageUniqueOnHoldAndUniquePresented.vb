Partial Public Class RealtimeAgentStatistics

#Region "Average Unique on Hold Overload"

    ''' <summary>
    ''' Get the Average Unique on Hold during the conversation.
    ''' </summary>
    Public Overloads Function AverageUniqueOnHold(Agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, Skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double

        ' No AverageUniqueOnHold overload supplies default bounds, so lower and upper always come
        ' from the caller.
        Return Me.AverageUniqueOnHold(Nothing, Agent, ConversationType, Skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Get the Average Unique on Hold during the conversation.
    ''' </summary>
    Public Overloads Function AverageUniqueOnHold(Agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, Language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double

        Return Me.AverageUniqueOnHold(Nothing, Agent, ConversationType, Nothing, Language, lower, upper)
    End Function

    ''' <summary>
    ''' Get the Average Unique on Hold during the conversation.
    ''' </summary>
    Public Overloads Function AverageUniqueOnHold(Agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, Skill As GeneralDefinitions.Struct_Skill, Language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double

        Return Me.AverageUniqueOnHold(Nothing, Agent, ConversationType, Skill, Language, lower, upper)
    End Function

    ''' <summary>
    ''' Get the Average Unique on Hold during the conversation.
    ''' </summary>
    Public Overloads Function AverageUniqueOnHold(ConversationType As ConversationType, Skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double

        Return Me.AverageUniqueOnHold(Nothing, Nothing, ConversationType, Skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Get the Average Unique on Hold during the conversation.
    ''' </summary>
    Public Overloads Function AverageUniqueOnHold(ConversationType As ConversationType, Language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double

        Return Me.AverageUniqueOnHold(Nothing, Nothing, ConversationType, Nothing, Language, lower, upper)
    End Function

    ''' <summary>
    ''' Get the Average Unique on Hold during the conversation.
    ''' </summary>
    Public Overloads Function AverageUniqueOnHold(ConversationType As ConversationType, Skill As GeneralDefinitions.Struct_Skill, Language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double

        Return Me.AverageUniqueOnHold(Nothing, Nothing, ConversationType, Skill, Language, lower, upper)
    End Function

    ''' <summary>
    ''' Get the Average Unique on Hold during the conversation.
    ''' </summary>
    Public Overloads Function AverageUniqueOnHold(Skill As GeneralDefinitions.Struct_Skill, Language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double

        ' When the signature has no conversation type, ConversationType.Undefined is passed for
        ' it. An omitted agent, skill or language goes through as Nothing instead.
        Return Me.AverageUniqueOnHold(Nothing, Nothing, ConversationType.Undefined, Skill, Language, lower, upper)
    End Function

    ''' <summary>
    ''' Get the Average Unique on Hold during the conversation.
    ''' </summary>
    Public Overloads Function AverageUniqueOnHold(Agent As GeneralDefinitions.Struct_Agent, lower As Integer, upper As Integer) As Double

        Return Me.AverageUniqueOnHold(Nothing, Agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Get the Average Unique on Hold during the conversation.
    ''' </summary>
    Public Overloads Function AverageUniqueOnHold(ConversationType As ConversationType, lower As Integer, upper As Integer) As Double

        Return Me.AverageUniqueOnHold(Nothing, Nothing, ConversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Get the Average Unique on Hold during the conversation.
    ''' </summary>
    Public Overloads Function AverageUniqueOnHold(Skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double

        Return Me.AverageUniqueOnHold(Nothing, Nothing, ConversationType.Undefined, Skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Get the Average Unique on Hold during the conversation.
    ''' </summary>
    Public Overloads Function AverageUniqueOnHold(Language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double

        Return Me.AverageUniqueOnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, Language, lower, upper)
    End Function

    ''' <summary>
    ''' Get the Average Unique on Hold during the conversation.
    ''' </summary>
    Public Overloads Function AverageUniqueOnHold(TimeStamp As TimeStamp, Agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, Skill As GeneralDefinitions.Struct_Skill, Language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        ' Every other AverageUniqueOnHold overload forwards here. None of them take a TimeStamp,
        ' so a time-filtered average can only be requested through this one.
        Dim UniqueOnHoldAverage As Double
        ' The key carries all seven arguments, the bounds included. Calls that differ in any one
        ' of them, for example 0 to 10 against 0 to 20, are computed and cached as separate
        ' entries.
        Dim ConversationStatisticsData As New RealtimeAgentConversationStatisticsKey(TimeStamp, Agent, ConversationType, Skill, Language, lower, upper)
        ' A hit returns the stored average without calling getConversationResultData again, so the
        ' same filters only pay for the calculation once while the entry remains.
        If Not Me.AverageUniqueOnHoldResults.TryGetValue(ConversationStatisticsData, UniqueOnHoldAverage) Then
            ' The filtering by time, agent, type, skill, language and bounds happens in this call;
            ' this method only averages the entries that come back.
            Dim datadictionary = getConversationResultData(ConversationStatisticsData)

            'Only do this complex calculation once per RT statistics refresh
            'If not in the dictionary
            If datadictionary.Count > 0 Then
                ' Average throws on an empty sequence, which is why the count is checked first.
                ' Example: three entries averaging 0, 1 and 2 unique on-hold conversations give 1.0, and a
                ' single entry of 3 gives 3.0.
                UniqueOnHoldAverage = datadictionary.Average(Function(x) x.Value.ConversationHistogram.AverageUniqueOnHold(lower, upper))
            Else
                ' An empty result is returned and cached as 0, so to a caller "no matching
                ' conversations" looks the same as "no conversation was put on hold".
                UniqueOnHoldAverage = 0
            End If
            'add to dictionary
            Me.AverageUniqueOnHoldResults.AddOrUpdate(ConversationStatisticsData, UniqueOnHoldAverage, Function(key, value) value)
        End If
        ' On a cache miss, two concurrent calls with the same key each compute their own average.
        ' AddOrUpdate keeps whichever value was stored first, because its update function returns
        ' the existing value unchanged. This call still returns the value it computed itself, so
        ' the two callers can get different numbers if the underlying data changed between their
        ' computations.
        Return UniqueOnHoldAverage
    End Function

#End Region

#Region "Unique Presented Overload"

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented() As Integer

        ' When no bounds are given, 0 and Int32.MaxValue are passed as lower and upper. Every
        ' bound-less overload in this region uses the same pair.
        Return UniquePresented(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(TimeStamp As TimeStamp) As Integer

        Return UniquePresented(TimeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(TimeStamp As TimeStamp, Agent As GeneralDefinitions.Struct_Agent) As Integer

        Return UniquePresented(TimeStamp, Agent, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(TimeStamp As TimeStamp, ConversationType As ConversationType) As Integer

        Return UniquePresented(TimeStamp, Nothing, ConversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(TimeStamp As TimeStamp, Skill As GeneralDefinitions.Struct_Skill) As Integer

        Return UniquePresented(TimeStamp, Nothing, ConversationType.Undefined, Skill, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(TimeStamp As TimeStamp, Language As GeneralDefinitions.Struct_Language) As Integer

        Return UniquePresented(TimeStamp, Nothing, ConversationType.Undefined, Nothing, Language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(TimeStamp As TimeStamp, Agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType) As Integer

        Return UniquePresented(TimeStamp, Agent, ConversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(TimeStamp As TimeStamp, Agent As GeneralDefinitions.Struct_Agent, Skill As GeneralDefinitions.Struct_Skill) As Integer

        Return UniquePresented(TimeStamp, Agent, ConversationType.Undefined, Skill, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(TimeStamp As TimeStamp, Agent As GeneralDefinitions.Struct_Agent, Skill As GeneralDefinitions.Struct_Skill, Language As GeneralDefinitions.Struct_Language) As Integer

        Return UniquePresented(TimeStamp, Agent, ConversationType.Undefined, Skill, Language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(TimeStamp As TimeStamp, Agent As GeneralDefinitions.Struct_Agent, Language As GeneralDefinitions.Struct_Language) As Integer

        Return UniquePresented(TimeStamp, Agent, ConversationType.Undefined, Nothing, Language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(TimeStamp As TimeStamp, Agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, Skill As GeneralDefinitions.Struct_Skill) As Integer

        Return UniquePresented(TimeStamp, Agent, ConversationType, Skill, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(TimeStamp As TimeStamp, Agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, Language As GeneralDefinitions.Struct_Language) As Integer

        Return UniquePresented(TimeStamp, Agent, ConversationType, Nothing, Language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(TimeStamp As TimeStamp, ConversationType As ConversationType, Skill As GeneralDefinitions.Struct_Skill) As Integer

        Return UniquePresented(TimeStamp, Nothing, ConversationType, Skill, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(TimeStamp As TimeStamp, ConversationType As ConversationType, Skill As GeneralDefinitions.Struct_Skill, Language As GeneralDefinitions.Struct_Language) As Integer

        Return UniquePresented(TimeStamp, Nothing, ConversationType, Skill, Language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(TimeStamp As TimeStamp, ConversationType As ConversationType, Language As GeneralDefinitions.Struct_Language) As Integer

        Return UniquePresented(TimeStamp, Nothing, ConversationType, Nothing, Language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(TimeStamp As TimeStamp, Skill As GeneralDefinitions.Struct_Skill, Language As GeneralDefinitions.Struct_Language) As Integer

        Return UniquePresented(TimeStamp, Nothing, ConversationType.Undefined, Skill, Language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(Agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType) As Integer

        ' From here on the overloads have no TimeStamp parameter and pass Nothing in that
        ' position.
        Return UniquePresented(Nothing, Agent, ConversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(Agent As GeneralDefinitions.Struct_Agent, Skill As GeneralDefinitions.Struct_Skill) As Integer

        Return UniquePresented(Nothing, Agent, ConversationType.Undefined, Skill, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(Agent As GeneralDefinitions.Struct_Agent, Language As GeneralDefinitions.Struct_Language) As Integer

        Return UniquePresented(Nothing, Agent, ConversationType.Undefined, Nothing, Language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(Agent As GeneralDefinitions.Struct_Agent, Skill As GeneralDefinitions.Struct_Skill, Language As GeneralDefinitions.Struct_Language) As Integer

        Return UniquePresented(Nothing, Agent, ConversationType.Undefined, Skill, Language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(Agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, Skill As GeneralDefinitions.Struct_Skill) As Integer

        Return UniquePresented(Nothing, Agent, ConversationType, Skill, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(Agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, Language As GeneralDefinitions.Struct_Language) As Integer

        Return UniquePresented(Nothing, Agent, ConversationType, Nothing, Language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(Agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, Skill As GeneralDefinitions.Struct_Skill, Language As GeneralDefinitions.Struct_Language) As Integer

        Return UniquePresented(Nothing, Agent, ConversationType, Skill, Language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(ConversationType As ConversationType, Skill As GeneralDefinitions.Struct_Skill) As Integer

        Return UniquePresented(Nothing, Nothing, ConversationType, Skill, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(ConversationType As ConversationType, Language As GeneralDefinitions.Struct_Language) As Integer

        Return UniquePresented(Nothing, Nothing, ConversationType, Nothing, Language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(ConversationType As ConversationType, Skill As GeneralDefinitions.Struct_Skill, Language As GeneralDefinitions.Struct_Language) As Integer

        Return UniquePresented(Nothing, Nothing, ConversationType, Skill, Language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(Skill As GeneralDefinitions.Struct_Skill, Language As GeneralDefinitions.Struct_Language) As Integer

        Return UniquePresented(Nothing, Nothing, ConversationType.Undefined, Skill, Language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(Agent As GeneralDefinitions.Struct_Agent) As Integer

        Return UniquePresented(Nothing, Agent, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(ConversationType As ConversationType) As Integer

        Return UniquePresented(Nothing, Nothing, ConversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(Skill As GeneralDefinitions.Struct_Skill) As Integer

        Return UniquePresented(Nothing, Nothing, ConversationType.Undefined, Skill, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(Language As GeneralDefinitions.Struct_Language) As Integer

        Return UniquePresented(Nothing, Nothing, ConversationType.Undefined, Nothing, Language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(upper As Integer) As Integer

        ' Overloads that take only upper always keep lower at 0.
        Return UniquePresented(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(TimeStamp As TimeStamp, upper As Integer) As Integer

        Return UniquePresented(TimeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(TimeStamp As TimeStamp, Agent As GeneralDefinitions.Struct_Agent, upper As Integer) As Integer

        Return UniquePresented(TimeStamp, Agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(TimeStamp As TimeStamp, ConversationType As ConversationType, upper As Integer) As Integer

        Return UniquePresented(TimeStamp, Nothing, ConversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(TimeStamp As TimeStamp, Skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer

        Return UniquePresented(TimeStamp, Nothing, ConversationType.Undefined, Skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(TimeStamp As TimeStamp, Language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer

        Return UniquePresented(TimeStamp, Nothing, ConversationType.Undefined, Nothing, Language, 0, upper)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(TimeStamp As TimeStamp, Agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, upper As Integer) As Integer

        Return UniquePresented(TimeStamp, Agent, ConversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(TimeStamp As TimeStamp, Agent As GeneralDefinitions.Struct_Agent, Skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer

        Return UniquePresented(TimeStamp, Agent, ConversationType.Undefined, Skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(TimeStamp As TimeStamp, Agent As GeneralDefinitions.Struct_Agent, Skill As GeneralDefinitions.Struct_Skill, Language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer

        Return UniquePresented(TimeStamp, Agent, ConversationType.Undefined, Skill, Language, 0, upper)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(TimeStamp As TimeStamp, Agent As GeneralDefinitions.Struct_Agent, Language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer

        Return UniquePresented(TimeStamp, Agent, ConversationType.Undefined, Nothing, Language, 0, upper)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(TimeStamp As TimeStamp, Agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, Skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer

        Return UniquePresented(TimeStamp, Agent, ConversationType, Skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(TimeStamp As TimeStamp, Agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, Language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer

        Return UniquePresented(TimeStamp, Agent, ConversationType, Nothing, Language, 0, upper)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(TimeStamp As TimeStamp, ConversationType As ConversationType, Skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer

        Return UniquePresented(TimeStamp, Nothing, ConversationType, Skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(TimeStamp As TimeStamp, ConversationType As ConversationType, Skill As GeneralDefinitions.Struct_Skill, Language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer

        Return UniquePresented(TimeStamp, Nothing, ConversationType, Skill, Language, 0, upper)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(TimeStamp As TimeStamp, ConversationType As ConversationType, Language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer

        Return UniquePresented(TimeStamp, Nothing, ConversationType, Nothing, Language, 0, upper)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(TimeStamp As TimeStamp, Skill As GeneralDefinitions.Struct_Skill, Language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer

        Return UniquePresented(TimeStamp, Nothing, ConversationType.Undefined, Skill, Language, 0, upper)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(Agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, upper As Integer) As Integer

        Return UniquePresented(Nothing, Agent, ConversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(Agent As GeneralDefinitions.Struct_Agent, Skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer

        Return UniquePresented(Nothing, Agent, ConversationType.Undefined, Skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(Agent As GeneralDefinitions.Struct_Agent, Language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer

        Return UniquePresented(Nothing, Agent, ConversationType.Undefined, Nothing, Language, 0, upper)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(Agent As GeneralDefinitions.Struct_Agent, Skill As GeneralDefinitions.Struct_Skill, Language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer

        Return UniquePresented(Nothing, Agent, ConversationType.Undefined, Skill, Language, 0, upper)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(Agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, Skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer

        Return UniquePresented(Nothing, Agent, ConversationType, Skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(Agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, Language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer

        Return UniquePresented(Nothing, Agent, ConversationType, Nothing, Language, 0, upper)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(Agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, Skill As GeneralDefinitions.Struct_Skill, Language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer

        Return UniquePresented(Nothing, Agent, ConversationType, Skill, Language, 0, upper)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(ConversationType As ConversationType, Skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer

        Return UniquePresented(Nothing, Nothing, ConversationType, Skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(ConversationType As ConversationType, Language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer

        Return UniquePresented(Nothing, Nothing, ConversationType, Nothing, Language, 0, upper)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(ConversationType As ConversationType, Skill As GeneralDefinitions.Struct_Skill, Language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer

        Return UniquePresented(Nothing, Nothing, ConversationType, Skill, Language, 0, upper)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(Skill As GeneralDefinitions.Struct_Skill, Language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer

        Return UniquePresented(Nothing, Nothing, ConversationType.Undefined, Skill, Language, 0, upper)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(Agent As GeneralDefinitions.Struct_Agent, upper As Integer) As Integer

        Return UniquePresented(Nothing, Agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(ConversationType As ConversationType, upper As Integer) As Integer

        Return UniquePresented(Nothing, Nothing, ConversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(Skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer

        Return UniquePresented(Nothing, Nothing, ConversationType.Undefined, Skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(Language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer

        Return UniquePresented(Nothing, Nothing, ConversationType.Undefined, Nothing, Language, 0, upper)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(lower As Integer, upper As Integer) As Integer

        ' Only this last group lets the caller choose lower. It covers fewer filter combinations
        ' than the bound-less and upper-only groups, so other combinations need the full overload.
        Return UniquePresented(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(TimeStamp As TimeStamp, lower As Integer, upper As Integer) As Integer

        Return UniquePresented(TimeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(TimeStamp As TimeStamp, Agent As GeneralDefinitions.Struct_Agent, lower As Integer, upper As Integer) As Integer

        Return UniquePresented(TimeStamp, Agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(TimeStamp As TimeStamp, ConversationType As ConversationType, lower As Integer, upper As Integer) As Integer

        Return UniquePresented(TimeStamp, Nothing, ConversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(TimeStamp As TimeStamp, Skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer

        Return UniquePresented(TimeStamp, Nothing, ConversationType.Undefined, Skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Number of unique customers presented work.
    ''' </summary>
    Public Overloads Function UniquePresented(TimeStamp As TimeStamp, Language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer

        Return UniquePresented(TimeStamp, Nothing, ConversationType.Undefined, Nothing, Language, lower, upper)
    End Function

#End Region

End Class
