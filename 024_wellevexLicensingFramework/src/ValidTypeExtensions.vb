''' <summary>
''' Fixed ValidType bounds that ignore the receiver: Unlimited is the minimum and ValidTillDate the
''' maximum.
''' </summary>
Module ValidTypeExtensions
    <System.Runtime.CompilerServices.Extension>
    Public Function GetMinValue(validType As ValidType) As ValidType
        Return ValidType.Unlimited
    End Function

    <System.Runtime.CompilerServices.Extension>
    Public Function GetMaxValue(validType As ValidType) As ValidType
        Return ValidType.ValidTillDate
    End Function

End Module
