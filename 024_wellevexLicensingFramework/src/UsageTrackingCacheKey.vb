' Identifies a cache slot by month, year and feature type, with value equality so that a freshly
' built key finds the dictionary entry stored under another instance.
Imports wellevex.Util

Public Class UsageTrackingCacheKey

    ReadOnly Property Month As Integer
    ReadOnly Property Year As Integer
    ReadOnly Property FeatureType As FeatureType

    Public Sub New(month As Integer, year As Integer, featureType As FeatureType)
        ' Only the feature type is range-checked; month and year are accepted as given.
        If featureType < featureType.GetMinValue() OrElse featureType > featureType.GetMaxAllowedValue() Then Throw New ArgumentOutOfRangeException("featureType")

        Me.Month = month
        Me.Year = year
        Me.FeatureType = featureType
    End Sub

    Public Overrides Function Equals(obj As Object) As Boolean
        Dim other = TryCast(obj, UsageTrackingCacheKey)

        Return other IsNot Nothing AndAlso Month = other.Month AndAlso Year = other.Year AndAlso FeatureType = other.FeatureType
    End Function

    Public Overrides Function GetHashCode() As Integer
        Try
            ' Falls back to 0 if combining throws; equal keys still hash alike.
            Return HashCodeCombiner.CombineHashCodes(Month, Year, FeatureType)

        Catch
            Return 0

        End Try
    End Function

    Public Overrides Function ToString() As String
        Try
            Return String.Format("Usage tracking cache key: {0}-{1} {2}", Month, Year, FeatureType)

        Catch
            Return "Usage tracking cache key"

        End Try
    End Function

End Class
