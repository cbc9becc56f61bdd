''' <summary>
''' Event data holding the feature sequence given at construction, stored as passed and settable
''' later.
''' </summary>
Public Class BookedFeatureSetChangedEventArgs
    Inherits EventArgs
    Public Sub New(features As IEnumerable(Of FeatureType))
        Me.Features = features
    End Sub

    Public Property Features As IEnumerable(Of FeatureType)

End Class
