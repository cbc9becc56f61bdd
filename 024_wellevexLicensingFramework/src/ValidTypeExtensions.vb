Module ValidTypeExtensions
    Public Function GetMinValue(validType As ValidType) As ValidType
        Return ValidType.Unlimited
    End Function

    Public Function GetMaxValue(validType As ValidType) As ValidType
        Return ValidType.ValidTillDate
    End Function

End Module
