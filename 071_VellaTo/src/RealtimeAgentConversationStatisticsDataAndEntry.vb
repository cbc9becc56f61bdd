' Defines two ProtoBuf-serializable records for realtime agent conversation statistics. The first
' keys a set of figures by agent, language, skill and conversation type over a start-to-stop
' window. For each of nine conversation states it holds a duration, a total count and a unique
' count. The second wraps a histogram that is built from an array of bin values.
Imports ProtoBuf

<ProtoContract> Public Class RealtimeAgentConversationStatisticsData

    ''' <summary>
    ''' The ProtoMember numbers identify fields on the wire, so renumbering or reusing a tag breaks
    ''' reading data serialized earlier.
    ''' </summary>
    <ProtoMember(1)> Public Agent As GeneralDefinitions.Struct_Agent
    <ProtoMember(2)> Public Language As GeneralDefinitions.Struct_Language
    <ProtoMember(3)> Public Skill As GeneralDefinitions.Struct_Skill
    <ProtoMember(4)> Public ConversationType As ConversationType
    <ProtoMember(5)> Public StartTime As DateTime
    <ProtoMember(6)> Public StopTime As DateTime

    ''' <summary>
    ''' From here each state takes three consecutive tags in the same order: duration, total count,
    ''' unique count.
    ''' </summary>
    <ProtoMember(7)> Public PresentedDuration As TimeSpan
    <ProtoMember(8)> Public TotalPresentedCount As Integer
    <ProtoMember(9)> Public UniquePresentedCount As Integer

    <ProtoMember(10)> Public OnHoldDuration As TimeSpan
    <ProtoMember(11)> Public TotalOnHoldCount As Integer
    <ProtoMember(12)> Public UniqueOnHoldCount As Integer

    <ProtoMember(13)> Public ConnectedDuration As TimeSpan
    <ProtoMember(14)> Public TotalConnectedCount As Integer
    <ProtoMember(15)> Public UniqueConnectedCount As Integer

    <ProtoMember(16)> Public RejectedDuration As TimeSpan
    <ProtoMember(17)> Public TotalRejectedCount As Integer
    <ProtoMember(18)> Public UniqueRejectedCount As Integer

    <ProtoMember(19)> Public IgnoredDuration As TimeSpan
    <ProtoMember(20)> Public TotalIgnoredCount As Integer
    <ProtoMember(21)> Public UniqueIgnoredCount As Integer

    <ProtoMember(22)> Public TransferredDuration As TimeSpan
    <ProtoMember(23)> Public TotalTransferredCount As Integer
    <ProtoMember(24)> Public UniqueTransferredCount As Integer

    <ProtoMember(25)> Public PickedDuration As TimeSpan
    <ProtoMember(26)> Public TotalPickedCount As Integer
    <ProtoMember(27)> Public UniquePickedCount As Integer

    <ProtoMember(28)> Public PushedDuration As TimeSpan
    <ProtoMember(29)> Public TotalPushedCount As Integer
    <ProtoMember(30)> Public UniquePushedCount As Integer

    <ProtoMember(31)> Public QuickPickedDuration As TimeSpan
    <ProtoMember(32)> Public TotalQuickPickedCount As Integer
    <ProtoMember(33)> Public UniqueQuickPickedCount As Integer

End Class

<ProtoContract> Public Class RealtimeAgentConversationStatisticsEntry

    <ProtoMember(1)> Public Property ConversationHistogram As RealtimeAgentConversationHistogram

    ''' <summary>
    ''' Passes the bin array straight to the histogram constructor.
    ''' </summary>
    Public Sub New(ByVal HistogramBins As Integer())
        ConversationHistogram = New RealtimeAgentConversationHistogram(HistogramBins)
    End Sub

    ''' <summary>
    ''' A parameterless constructor lets protobuf-net create the object while deserializing. The
    ''' histogram stays Nothing until member 1 is read.
    ''' </summary>
    Public Sub New()

    End Sub

End Class
