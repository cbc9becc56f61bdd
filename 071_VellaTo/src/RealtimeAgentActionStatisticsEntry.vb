' Serializable timestamped action histogram; the bin array constructor creates the histogram,
' while the empty one leaves it Nothing.
Imports ProtoBuf

<ProtoContract()>
Public Class RealtimeAgentActionStatisticsEntry

    <ProtoMember(1)>
    Public Property TimeStamp As DateTime
    <ProtoMember(2)>
    Public Property ActionHistogram As RealtimeAgentActionHistogram

    Public Sub New(HistogramBins As Integer())
        Me.ActionHistogram = New RealtimeAgentActionHistogram(HistogramBins)
    End Sub

    Public Sub New()

    End Sub
End Class
