''' <summary>
''' Fixed PackageType bounds that ignore the receiver: Agent_Entry is the minimum and
''' Wallboard_Premium the highest allowed value.
''' </summary>
Module PackageTypeExtensions
    <System.Runtime.CompilerServices.Extension>
    Public Function GetMinValue(packageType As PackageType) As PackageType
        Return PackageType.Agent_Entry
    End Function

    <System.Runtime.CompilerServices.Extension>
    Public Function GetMaxAllowedValue(packageType As PackageType) As PackageType
        Return PackageType.Wallboard_Premium
    End Function

End Module
