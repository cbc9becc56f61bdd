''' <summary>
''' Books feature licenses for users: RequestLicense answers with a Boolean,
''' ReleaseLicenseAndCancelRequest hands the feature back, and changes surface through the
''' FeatureBooked and FeatureUnbooked events.
''' </summary>
Public Interface IFeatureUsageManager
    Event FeatureBooked As EventHandler(Of FeatureUsageChangedEventArgs)
    Event FeatureUnbooked As EventHandler(Of FeatureUsageChangedEventArgs)

    ReadOnly Property Features As IEnumerable(Of Feature)

    Sub UpdateFeatures(features As IEnumerable(Of KeyValuePair(Of FeatureType, String)))

    Function RequestLicense(featureType As FeatureType, featureUser As FeatureUser) As Boolean
    Sub ReleaseLicenseAndCancelRequest(featureType As FeatureType, featureUser As FeatureUser)
End Interface
