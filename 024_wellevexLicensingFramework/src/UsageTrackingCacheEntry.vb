' Holds one cached usage figure: an Id, a timestamp whose month and year give its period, the
' feature type, the highest booked count, the users and whether it has been saved. It stays
' mutable so the cache can update it in place, and protobuf-net serializes the numbered members.
Imports System.Collections.Generic
Imports ProtoBuf


<ProtoContractAttribute()>
Public Class UsageTrackingCacheEntry
    <ProtoMember(1)> Property Id As Integer
    <ProtoMember(2)> Property Timestamp As DateTime

    ''' <summary>
    ''' Only the constructors assign it, and FeatureType exposes it read-only.
    ''' </summary>
    <ProtoMember(3)> ReadOnly _featureType As FeatureType

    Public ReadOnly Property Month() As Integer
        Get
            Return Timestamp.Month
        End Get
    End Property

    Public ReadOnly Property Year() As Integer
        Get
            Return Timestamp.Year
        End Get
    End Property
    Public ReadOnly Property FeatureType() As FeatureType
        Get
            Return _featureType
        End Get
    End Property

    <ProtoMember(4)> Property MaxNumberOfBookedLicenses As Integer
    <ProtoMember(5)> Property FeatureUserIdentifiers As IEnumerable(Of String)
    <ProtoMember(6)> Property StoredInDatabase As Boolean

    Public Sub New(
            id As Integer,
            timestamp As DateTime,
            featureType As FeatureType,
            maxNumberOfBookedLicenses As Integer,
            featureUserIdentifiers As IEnumerable(Of String),
            storedInDatabase As Boolean)

        Me.Id = id
        Me.Timestamp = timestamp
        _featureType = featureType
        Me.MaxNumberOfBookedLicenses = maxNumberOfBookedLicenses
        Me.FeatureUserIdentifiers = featureUserIdentifiers
        Me.StoredInDatabase = storedInDatabase
    End Sub

    Public Sub New(
            timestamp As DateTime, featureType As FeatureType)
        Me.Timestamp = timestamp
        _featureType = featureType
        Id = 0
        MaxNumberOfBookedLicenses = 0
        ' Starts with an empty user array rather than Nothing, with Id 0 and unsaved.
        FeatureUserIdentifiers = New String() {}
        StoredInDatabase = False
    End Sub

    Private Sub New()
        ' parameterless constructor for serialization
    End Sub

    ''' <summary>
    ''' Built from Timestamp on each call, so it follows any later change to the timestamp's month.
    ''' </summary>
    Public Function GetKey() As UsageTrackingCacheKey
        Return New UsageTrackingCacheKey(Month, Year, FeatureType)
    End Function

End Class
