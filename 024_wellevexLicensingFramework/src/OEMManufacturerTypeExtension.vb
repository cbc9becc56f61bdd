''' <summary>
''' OEMManufacturerType bounds that ignore the receiver: the minimum is a fixed first member, and
''' the maximum is computed from the enum itself.
''' </summary>
Module OEMManufacturerTypeExtension
    <System.Runtime.CompilerServices.Extension>
    Public Function GetMinValue(OEMManufacturerType As OEMManufacturerType) As OEMManufacturerType
        Return Global.wellevex.LicensingFramework.OEMManufacturerType.wellevex
    End Function

    <System.Runtime.CompilerServices.Extension>
    Public Function GetMaxValue(OEMManufacturerType As OEMManufacturerType) As OEMManufacturerType
        ' Enum.GetValues sorts by underlying value, so Last is the member with the highest numeric
        ' value.
        Return [Enum].GetValues(GetType(Global.wellevex.LicensingFramework.OEMManufacturerType)).Cast(Of Integer).Last
    End Function

End Module
