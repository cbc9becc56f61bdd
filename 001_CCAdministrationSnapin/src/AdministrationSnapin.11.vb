Partial Public Class AdministrationSnapin

    ' The builders of these nodes are called by _CreateNodes but their code is missing from the
    ' snap-in (their node, view and list are not created yet); each is declared here so the snap-in
    ' builds, and builds no node.

    Private Sub CreateVIPClassesNode()
    End Sub

    Private Sub CreateVIPClassFilterNode()
    End Sub

    Private Sub CreateContactClassFiltersNode()
    End Sub

    Private Sub CreateRoutingGroupsNode()
    End Sub

    Private Sub CreatePerformanceMonitoringGroupNode()
    End Sub

    Private Sub CreatePerformanceIndicatorsNode()
    End Sub

    Private Sub CreateAlarmSeveritiesNode()
    End Sub

    Private Sub CreateSeverityMappingsNode()
    End Sub

    Private Sub CreateActiveAlarmsNode()
    End Sub

    Private Sub CreateClosedAlarmsNode()
    End Sub

    Private Sub CreateUsersProfileNode()
    End Sub

    Private Sub CreateUsersNode()
    End Sub

    Private Sub CreateACDsNode()
    End Sub

    Private Sub CreateCampaignsNode()
    End Sub

    Private Sub CreateContactsNode()
    End Sub

    Private Sub CreateWallboardDisplayNode()
    End Sub

    Private Sub CreateWallboardsNode()
    End Sub

End Class
