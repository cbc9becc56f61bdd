Imports System.Collections.Concurrent

Partial Public Class RealtimeConversationStatistics

    ''' <summary>
    ''' Shared implementation behind every AverageReceivedRate overload, built like
    ''' getAverageTransferredRate: the mean per-entry received count within the bounds, divided by
    ''' the entry count times StatisticsConfiguration.EntryWidth, cached per key.
    ''' </summary>
    Private Function getAverageReceivedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Try
            Dim value As Double
            Dim key As New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)
            If Not AverageReceivedRateResults.TryGetValue(key, value) Then
                Dim data = getResultData(key)
                If data.Count > 0 Then
                    value = data.Average(Function(x) x.Value.OutcomeHistogram.Received(lower, upper)) / (data.Count * StatisticsConfiguration.EntryWidth)
                Else
                    value = 0
                End If
                AverageReceivedRateResults.AddOrUpdate(key, value, Function(k, v) value)
            End If
            Return value
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
        Return 0
    End Function

End Class

Partial Public Class RealtimeAgentStatistics

    ''' <summary>
    ''' Every other AverageRejected overload ends here: the mean over the matching entries of their
    ''' rejected conversations within the bounds, cached per key like AverageIgnored.
    ''' </summary>
    Public Overloads Function AverageRejected(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Dim Key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, conversationType, skill, language, lower, upper)
        Dim Average As Double
        If Not AverageRejectedResults.TryGetValue(Key, Average) Then
            Dim KeyValuePairs = getConversationResultData(Key)
            If KeyValuePairs.Count() > 0 Then
                Average = KeyValuePairs.Average(Function(keyValue) keyValue.Value.ConversationHistogram.TotalRejected(lower, upper))
            Else
                Average = 0
            End If
            AverageRejectedResults.AddOrUpdate(Key, Average, Function(existingKey, existingValue) Average)
        End If
        Return Average
    End Function

End Class
