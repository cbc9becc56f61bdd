Imports ProtoBuf

''' <summary>
''' One row of the StatisticsData table: an encrypted UsageTrackingEntry and the full time it was
''' taken at.
''' </summary>
<ProtoContract>
Public Class EncryptedUsageTrackingEntry
    <ProtoMember(1)> Public Property Id As Integer
    <ProtoMember(2)> Public Property Data As Byte()
    <ProtoMember(3)> Public Property Timestamp As Date

    Public Sub New(id As Integer, data As Byte(), timestamp As Date)
        Me.Id = id
        Me.Data = data
        Me.Timestamp = timestamp
    End Sub

    Public Sub New()
    End Sub
End Class
