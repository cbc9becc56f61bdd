' Carries a received sequence of routing groups; any enumerable is accepted.
Imports VellaTo

Public Class RoutingGroupsReceivedEventArgs
    Inherits EventArgs
    Public Property RoutingGroups As IEnumerable(Of struct_RoutingGroup)
End Class
