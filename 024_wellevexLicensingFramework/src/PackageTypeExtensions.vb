Module PackageTypeExtensions
    Public Function GetMinValue(packageType As PackageType) As PackageType
        Return PackageType.Agent_Entry
    End Function

    Public Function GetMaxAllowedValue(packageType As PackageType) As PackageType
        Return PackageType.AllowMaxValue
    End Function

End Module
