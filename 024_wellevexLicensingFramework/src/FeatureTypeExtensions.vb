Module FeatureTypeExtensions
    Public Function GetMinValue(featureType As FeatureType) As FeatureType
        Return FeatureType.AGENT_EMailAnswering
    End Function

    Public Function GetMaxAllowedValue(featureType As FeatureType) As FeatureType
        Return FeatureType.AllowMaxValue
    End Function

End Module
