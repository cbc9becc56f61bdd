Imports System.Collections.Concurrent
Imports ProtoBuf

''' <summary>
''' One finished conversation for one of its skill and language pairs.
''' </summary>
<ProtoContract>
Public Class RealtimeConversationStatisticsData
    <ProtoMember(1)> Public Skill As GeneralDefinitions.Struct_Skill
    <ProtoMember(2)> Public Language As GeneralDefinitions.Struct_Language
    <ProtoMember(3)> Public ConversationType As ConversationType
    <ProtoMember(4)> Public StartTime As DateTime
    <ProtoMember(5)> Public StopTime As DateTime
    <ProtoMember(6)> Public TimeUntilConnect As TimeSpan
    <ProtoMember(7)> Public ConnectedTime As TimeSpan
    <ProtoMember(8)> Public Abandoned As Boolean
    <ProtoMember(9)> Public Unhandled As Boolean
    <ProtoMember(10)> Public Connected As Boolean
    <ProtoMember(11)> Public Rejected As Boolean
    <ProtoMember(12)> Public Picked As Boolean
    <ProtoMember(13)> Public QuickPicked As Boolean
    <ProtoMember(14)> Public Pushed As Boolean
    <ProtoMember(15)> Public Transferred As Boolean
End Class

''' <summary>
''' One histogram bin of conversation outcomes, keyed by its upper edge in seconds.
''' </summary>
<ProtoContract>
Public Class RealtimeConversationOutcomeHistogramEntry
    <ProtoMember(1)> Public Bin As Integer
    <ProtoMember(2)> Public Received As Integer
    <ProtoMember(3)> Public Connected As Integer
    <ProtoMember(4)> Public Abandoned As Integer
    <ProtoMember(5)> Public Unhandled As Integer
    <ProtoMember(6)> Public Rejected As Integer
    <ProtoMember(7)> Public Picked As Integer
    <ProtoMember(8)> Public Transferred As Integer
    <ProtoMember(9)> Public Pushed As Integer
End Class

''' <summary>
''' Time spent in one conversation state: summed, longest and shortest duration, and the number of
''' occurrences per histogram bin (keyed by the bin's upper edge in seconds).
''' </summary>
<ProtoContract>
Public Class RealtimeConversationStateHistogramEntry
    <ProtoMember(1)> Public Bin As GeneralEnums.ConversationState
    <ProtoMember(2)> Public Duration As TimeSpan
    <ProtoMember(3)> Public MaxDuration As TimeSpan
    <ProtoMember(4)> Public MinDuration As TimeSpan = TimeSpan.MaxValue
    <ProtoMember(5)> Public Counts As New ConcurrentDictionary(Of Integer, Integer)

    Public Sub IncrementOrUpdateCount(histogramBin As Integer)
        Counts.AddOrUpdate(histogramBin, 1, Function(k, v) v + 1)
    End Sub

    Public Function Count() As Integer
        Return Count(0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Occurrences in the bins above lower up to and including upper.
    ''' </summary>
    Public Function Count(lower As Integer, upper As Integer) As Integer
        Return Counts.Where(Function(c) c.Key > lower AndAlso c.Key <= upper).Sum(Function(c) c.Value)
    End Function
End Class

Public Class RealtimeConversationStatisticsDataAddedEventArgs
    Inherits EventArgs

    Public Data As RealtimeConversationStatisticsData

End Class

Public Class RealtimeConversationStateStatisticsAddedEventArgs
    Inherits EventArgs

    Public Data As RealtimeConversationStateData

End Class
