''' <summary>
''' Fixed bounds for FeatureType that ignore the receiver: every value returns AGENT_EMailAnswering
''' as the minimum and ADMINISTRATION_OEMConfiguration as the maximum allowed.
''' </summary>
Module FeatureTypeExtensions
    <System.Runtime.CompilerServices.Extension>
    Public Function GetMinValue(featureType As FeatureType) As FeatureType
        Return FeatureType.AGENT_EMailAnswering
    End Function

    <System.Runtime.CompilerServices.Extension>
    Public Function GetMaxAllowedValue(featureType As FeatureType) As FeatureType
        Return FeatureType.ADMINISTRATION_OEMConfiguration
    End Function

End Module
