Module KeyTypeExtensions
    Public Function GetMinValue(keyType As KeyType) As KeyType
        Return KeyType.FeatureLicense
    End Function

    Public Function GetMaxValue(keyType As KeyType) As KeyType
        Return KeyType.PackageSUS
    End Function

End Module
