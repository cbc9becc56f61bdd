''' <summary>
''' Fixed KeyType bounds that ignore the receiver: FeatureLicense is always the minimum and
''' PackageSUS the maximum.
''' </summary>
Module KeyTypeExtensions
    <System.Runtime.CompilerServices.Extension>
    Public Function GetMinValue(keyType As KeyType) As KeyType
        Return KeyType.FeatureLicense
    End Function

    <System.Runtime.CompilerServices.Extension>
    Public Function GetMaxValue(keyType As KeyType) As KeyType
        Return KeyType.PackageSUS
    End Function

End Module
