Imports ProtoBuf

''' <summary>
''' What UsageTracker sends: the system's identifiers, the cache of the current month and the
''' stored encrypted entries.
''' </summary>
<ProtoContract>
Public Class EncryptedUsageTrackingData
    <ProtoMember(1)> Public Property SystemIdentifier As String
    <ProtoMember(2)> Public Property PeerSystemIdentifier As String
    <ProtoMember(3)> Public Property LicensingStateLastUpdate As Date
    <ProtoMember(4)> Public Property CacheLastUpdateTimestamp As Date
    <ProtoMember(5)> Public Property CacheEntries As New List(Of UsageTrackingCacheEntry)
    <ProtoMember(6)> Public Property EncryptedUsageTrackingEntries As New List(Of EncryptedUsageTrackingEntry)
End Class
