Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeAgentStatistics

#Region "Public [Average Data] Calls"

#Region "Wrapup"

#Region "AverageWrapup"

  ''' <summary>
  ''' Calculates the average wrapup.
  ''' </summary>
  ''' <param name="timeStamp">The interval whose statistics should be considered (or null for the whole history).</param>
  ''' <param name="agent">The agent whose statistics should be considered (or null for all agents).</param>
  Public Function AverageWrapup(timeStamp As TimeStamp, agent As Struct_Agent) As Double
    Return getAverageWrapup(timeStamp, agent)
  End Function

  Private Function getAverageWrapup(timeStamp As TimeStamp, agent As Struct_Agent) As Double
    Dim averageWrapupValue As Double
    ' A null time stamp or agent is part of the key, so whole-history and all-agent results are
    ' cached separately from per-slot and per-agent ones.
    Dim key As New RealtimeAgentActionStatisticsKey(timeStamp, agent)
    If Not AverageWrapupResults.TryGetValue(key, averageWrapupValue) Then

      Dim data = getActionResultData(key)

      ' Average throws on an empty sequence, so an empty result is reported as 0.
      If data.Count > 0 Then
        ' This is an unweighted mean of each entry's own average. Entries of 2.0 and 4.0 give
        ' 3.0, even if one holds many more calls.
        averageWrapupValue = data.Average(Function(Entry) Entry.Value.ActionHistogram.AverageWrapup())
      Else
        averageWrapupValue = 0
      End If

      ' Two threads missing the cache at once may both compute this. The value written last is
      ' the one kept.
      AverageWrapupResults.AddOrUpdate(key, averageWrapupValue, Function() averageWrapupValue)

    End If
    Return averageWrapupValue
  End Function

#End Region

#Region "AverageWrapupDuration"

  ''' <summary>
  ''' Calculates the average wrapup duration.
  ''' </summary>
  Public Function AverageWrapupDuration() As TimeSpan
    Return getAverageWrapupDuration(Nothing, Nothing)
  End Function

  ''' <summary>
  ''' Calculates the average wrapup duration.
  ''' </summary>
  ''' <param name="timeStamp">The interval whose statistics should be considered (or null for the whole history).</param>
  Public Function AverageWrapupDuration(timeStamp As TimeStamp) As TimeSpan
    Return getAverageWrapupDuration(timeStamp, Nothing)
  End Function

  ''' <summary>
  ''' Calculates the average wrapup duration.
  ''' </summary>
  ''' <param name="agent">The agent whose statistics should be considered (or null for all agents).</param>
  Public Function AverageWrapupDuration(agent As Struct_Agent) As TimeSpan
    Return getAverageWrapupDuration(Nothing, agent)
  End Function

  ''' <summary>
  ''' Calculates the average wrapup duration.
  ''' </summary>
  ''' <param name="timeStamp">The interval whose statistics should be considered (or null for the whole history).</param>
  ''' <param name="agent">The agent whose statistics should be considered (or null for all agents).</param>
  Public Function AverageWrapupDuration(timeStamp As TimeStamp, agent As Struct_Agent) As TimeSpan
    Return getAverageWrapupDuration(timeStamp, agent)
  End Function

  Private Function getAverageWrapupDuration(timeStamp As TimeStamp, agent As Struct_Agent) As TimeSpan
    Dim averageWrapupDurationValue As TimeSpan
    Dim key As New RealtimeAgentActionStatisticsKey(timeStamp, agent)
    If Not AverageWrapupDurationResults.TryGetValue(key, averageWrapupDurationValue) Then

      Dim data = getActionResultData(key)

      If data.Count > 0 Then
        ' Averages the tick counts as a Double, then CLng rounds to whole ticks. Entries of 10 s
        ' and 15 s give 12.5 s exactly. Each entry counts equally, whatever its call count.
        averageWrapupDurationValue = New TimeSpan(CLng(data.Average(Function(Entry) Entry.Value.ActionHistogram.AverageWrapupDuration().Ticks)))
      Else
        averageWrapupDurationValue = TimeSpan.Zero
      End If

      AverageWrapupDurationResults.AddOrUpdate(key, averageWrapupDurationValue, Function() averageWrapupDurationValue)

    End If
    Return averageWrapupDurationValue
  End Function

#End Region

#End Region

#End Region

#Region "Private [Average Data] Storage"

#Region "Wrapup"

#End Region

#End Region

End Class
