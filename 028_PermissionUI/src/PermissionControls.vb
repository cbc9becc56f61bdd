''' <summary>
''' The permission panels the administration forms place in their designers: one per permission
''' set, each listing the elements of its enumeration.
''' </summary>
Public Class GeneralPermissions
    Inherits Permissions(Of VellaTo.Permissions.Base.General_PermissionElement)
End Class

Public Class ACDPermissions
    Inherits Permissions(Of VellaTo.Permissions.Base.ACD_PermissionElement)
End Class

Public Class CampaignPermissions
    Inherits Permissions(Of VellaTo.Permissions.Base.Campaign_PermissionElement)
End Class
