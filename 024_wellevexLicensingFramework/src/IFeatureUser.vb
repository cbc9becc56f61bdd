''' <summary>
''' A consumer of features identified by type, identifier and name, called back per feature when
''' booked or unbooked.
''' </summary>
Public Interface IFeatureUser
    ReadOnly Property UserType As UserType
    ReadOnly Property UserIdentifier As String
    ReadOnly Property UserName As String

    Sub OnFeatureBooked(featureType As FeatureType)
    Sub OnFeatureUnbooked(featureType As FeatureType)
End Interface
