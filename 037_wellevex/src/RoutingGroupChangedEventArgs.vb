' Carries the one routing group that changed, held in an auto-property.
Imports VellaTo

Public Class RoutingGroupChangedEventArgs
    Inherits EventArgs
    Public Property RoutingGroup As struct_RoutingGroup
End Class
