''' <summary>
''' Carries the feature whose booking changed and the user it changed for, sent with booking events.
''' </summary>
Public Class FeatureUsageChangedEventArgs
    Inherits EventArgs

    Public Sub New(feature As Feature, featureUser As FeatureUser)
        Me.Feature = feature
        Me.FeatureUser = featureUser
    End Sub
    Public Property Feature As Feature
    Public Property FeatureUser As FeatureUser

End Class
