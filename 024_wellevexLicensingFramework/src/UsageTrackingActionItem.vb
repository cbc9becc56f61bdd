''' <summary>
''' One job for UsageTracker's update queue; only CurrentValue items carry feature data.
''' </summary>
Public Class UsageTrackingActionItem
    Public ReadOnly Property ActionItemType As UsageTrackingActionItemType
    Public ReadOnly Property FeatureType As FeatureType
    Public ReadOnly Property NumberOfBookedLicenses As Integer
    Public ReadOnly Property FeatureUserIdentifiers As IEnumerable(Of String)
    Public ReadOnly Property Timestamp As Date

    Public Sub New(actionItemType As UsageTrackingActionItemType)
        Me.ActionItemType = actionItemType
        Me.FeatureUserIdentifiers = New String() {}
    End Sub

    Public Sub New(actionItemType As UsageTrackingActionItemType, featureType As FeatureType, numberOfBookedLicenses As Integer,
                   featureUserIdentifiers As IEnumerable(Of String), timestamp As Date)
        Me.ActionItemType = actionItemType
        Me.FeatureType = featureType
        Me.NumberOfBookedLicenses = numberOfBookedLicenses
        Me.FeatureUserIdentifiers = featureUserIdentifiers
        Me.Timestamp = timestamp
    End Sub
End Class
