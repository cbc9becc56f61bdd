Imports Microsoft.ManagementConsole
Imports wellevex.Localization
Imports CCAdministrationShared.SharedFunctions
Imports IconManager
Imports VellaTo.Permissions.Base

Partial Public Class AdministrationSnapin

    ' The node builders _CreateNodes calls, in the pattern of the builders in CreateNodes, GlobalElementNodes and ReportingAndGDPRNodes: a node is
    ' added once under its parent with its view description (the list view and its control, the
    ' API in both tags); a later call renames it; without the permission it is removed and its
    ' fields are cleared.

    Private Sub CreateVIPClassesNode()
        If API.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.VIPClass_Configuration) = Permission.Full Then
            If Not Me.GlobalElementsNode.Children.Contains(Me.VIPClassesNodeFormView) Then
                If Me.VIPClassesNodeFormView Is Nothing Then Me.VIPClassesNodeFormView = New ScopeNode(True)
                If Me.VIPClassesNodeFormList Is Nothing Then Me.VIPClassesNodeFormList = New FormViewDescription()
                InitNode(Me.VIPClassesNodeFormView, Me.VIPClassesNodeFormList, "VIPClasses", AdminBitmapElementType.VIPNode, GetType(VIPClassesListViewSnapin), GetType(ListViewControl))
                Me.GlobalElementsNode.Children.Add(Me.VIPClassesNodeFormView)
            Else
                RenameNode(Me.VIPClassesNodeFormView, Me.VIPClassesNodeFormList, "VIPClasses")
            End If
        ElseIf Me.GlobalElementsNode IsNot Nothing AndAlso Me.GlobalElementsNode.Children.Contains(Me.VIPClassesNodeFormView) Then
            Me.GlobalElementsNode.Children.Remove(Me.VIPClassesNodeFormView)
            Me.VIPClassesNodeFormView = Nothing
            Me.VIPClassesNodeFormList = Nothing
        End If
    End Sub

    Private Sub CreateVIPClassFilterNode()
        If API.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.VIPClass_Filters) = Permission.Full Then
            If Not Me.GlobalElementsNode.Children.Contains(Me.VIPClassFiltersNodeFormView) Then
                If Me.VIPClassFiltersNodeFormView Is Nothing Then Me.VIPClassFiltersNodeFormView = New ScopeNode(True)
                If Me.VIPClassFiltersNodeFormList Is Nothing Then Me.VIPClassFiltersNodeFormList = New FormViewDescription()
                InitNode(Me.VIPClassFiltersNodeFormView, Me.VIPClassFiltersNodeFormList, "VIPClass_Filters", AdminBitmapElementType.VIPFilter, GetType(VIPClassFiltersListViewSnapin), GetType(ListViewControl))
                Me.GlobalElementsNode.Children.Add(Me.VIPClassFiltersNodeFormView)
            Else
                RenameNode(Me.VIPClassFiltersNodeFormView, Me.VIPClassFiltersNodeFormList, "VIPClass_Filters")
            End If
        ElseIf Me.GlobalElementsNode IsNot Nothing AndAlso Me.GlobalElementsNode.Children.Contains(Me.VIPClassFiltersNodeFormView) Then
            Me.GlobalElementsNode.Children.Remove(Me.VIPClassFiltersNodeFormView)
            Me.VIPClassFiltersNodeFormView = Nothing
            Me.VIPClassFiltersNodeFormList = Nothing
        End If
    End Sub

    Private Sub CreateContactClassFiltersNode()
        If API.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.ContactClass_Filters) = Permission.Full Then
            If Not Me.GlobalElementsNode.Children.Contains(Me.ContactClassFiltersNodeFormView) Then
                If Me.ContactClassFiltersNodeFormView Is Nothing Then Me.ContactClassFiltersNodeFormView = New ScopeNode(True)
                If Me.ContactClassFiltersNodeFormList Is Nothing Then Me.ContactClassFiltersNodeFormList = New FormViewDescription()
                InitNode(Me.ContactClassFiltersNodeFormView, Me.ContactClassFiltersNodeFormList, "ContactClass_Filters", AdminBitmapElementType.ContactFilter, GetType(ContactClassFiltersListViewSnapin), GetType(ListViewControl))
                Me.GlobalElementsNode.Children.Add(Me.ContactClassFiltersNodeFormView)
            Else
                RenameNode(Me.ContactClassFiltersNodeFormView, Me.ContactClassFiltersNodeFormList, "ContactClass_Filters")
            End If
        ElseIf Me.GlobalElementsNode IsNot Nothing AndAlso Me.GlobalElementsNode.Children.Contains(Me.ContactClassFiltersNodeFormView) Then
            Me.GlobalElementsNode.Children.Remove(Me.ContactClassFiltersNodeFormView)
            Me.ContactClassFiltersNodeFormView = Nothing
            Me.ContactClassFiltersNodeFormList = Nothing
        End If
    End Sub

    Private Sub CreateRoutingGroupsNode()
        If API.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.RoutingGroups) = Permission.Full Then
            If Not Me.GlobalElementsNode.Children.Contains(Me.RoutingGroupsNodeFormView) Then
                If Me.RoutingGroupsNodeFormView Is Nothing Then Me.RoutingGroupsNodeFormView = New ScopeNode(True)
                If Me.RoutingGroupsFormViewList Is Nothing Then Me.RoutingGroupsFormViewList = New FormViewDescription()
                InitNode(Me.RoutingGroupsNodeFormView, Me.RoutingGroupsFormViewList, "RoutingGroups", AdminBitmapElementType.RoutingGroup, GetType(RoutingGroupsListViewSnapin), GetType(ListViewControl))
                Me.GlobalElementsNode.Children.Add(Me.RoutingGroupsNodeFormView)
            Else
                RenameNode(Me.RoutingGroupsNodeFormView, Me.RoutingGroupsFormViewList, "RoutingGroups")
            End If
        ElseIf Me.GlobalElementsNode IsNot Nothing AndAlso Me.GlobalElementsNode.Children.Contains(Me.RoutingGroupsNodeFormView) Then
            Me.GlobalElementsNode.Children.Remove(Me.RoutingGroupsNodeFormView)
            Me.RoutingGroupsNodeFormView = Nothing
            Me.RoutingGroupsFormViewList = Nothing
        End If
    End Sub

    ''' <summary>The folder of the performance indicator and alarm nodes, directly under the server node.</summary>
    Private Sub CreatePerformanceMonitoringGroupNode()
        If Not Me.Children.Contains(Me.PerformanceMonitoringNode) Then
            If Me.PerformanceMonitoringNode Is Nothing Then Me.PerformanceMonitoringNode = New ScopeNode(True)
            Me.PerformanceMonitoringNode.ViewDescriptions.Clear()
            Me.PerformanceMonitoringNode.DisplayName = Localizer.Localize("PerformanceMonitoringNode")
            Me.PerformanceMonitoringNode.Tag = Me.API
            Me.PerformanceMonitoringNode.ImageIndex = SnapinBitmapManager.GetSmallBitmapIndex(AdminBitmapElementType.PerformanceMonitoring, ElementSelectionState.Unselected)
            Me.PerformanceMonitoringNode.SelectedImageIndex = SnapinBitmapManager.GetSmallBitmapIndex(AdminBitmapElementType.PerformanceMonitoring, ElementSelectionState.Selected)
            Me.PerformanceMonitoringNode.Children.Clear()
            Me.Children.Add(Me.PerformanceMonitoringNode)
        Else
            Me.PerformanceMonitoringNode.DisplayName = Localizer.Localize("PerformanceMonitoringNode")
        End If
    End Sub

    Private Sub CreatePerformanceIndicatorsNode()
        CreateMonitoringChild(General_PermissionElement.PerformanceCounters, Me.PerformanceIndicatorsNodeFormView, Me.PerformanceIndicatorsNodeFormList, "PerformanceIndicators", AdminBitmapElementType.PerformanceIndicator, GetType(PerformanceIndicatorsListViewSnapin), GetType(ListViewControl))
    End Sub

    Private Sub CreateAlarmSeveritiesNode()
        CreateMonitoringChild(General_PermissionElement.Severities, Me.AlarmSeveritiesNodeFormView, Me.AlarmSeveritiesNodeFormList, "Severities", AdminBitmapElementType.Severities, GetType(SeveritiesListViewSnapin), GetType(ListViewControl))
    End Sub

    Private Sub CreateSeverityMappingsNode()
        CreateMonitoringChild(General_PermissionElement.Severities, Me.AlarmConfigurationNode, Me.AlarmFormViewDescription, "AlarmConfiguration", AdminBitmapElementType.AlarmConfiguration, GetType(SeverityMappingView), GetType(SeverityMappingViewControl))
    End Sub

    Private Sub CreateActiveAlarmsNode()
        CreateMonitoringChild(General_PermissionElement.Alarms, Me.ActiveAlarmsNodeFormView, Me.ActiveAlarmsNodeFormList, "Alarms", AdminBitmapElementType.CurrentAlarms, GetType(ActiveAlarmsListViewSnapin), GetType(ListViewControl))
    End Sub

    Private Sub CreateClosedAlarmsNode()
        CreateMonitoringChild(General_PermissionElement.Alarms, Me.ClosedAlarmsNodeFormView, Me.ClosedAlarmsNodeFormList, "AlarmHistory", AdminBitmapElementType.ClosedAlarms, GetType(ClosedAlarmsListViewSnapin), GetType(ListViewControl))
    End Sub

    ''' <summary>
    ''' One child of the performance monitoring folder; the folder must exist (CreatePerformanceMonitoringGroupNode
    ''' runs first). The fields are passed ByRef, so removing the node clears them as the other builders do.
    ''' </summary>
    Private Sub CreateMonitoringChild(Element As General_PermissionElement, ByRef Node As ScopeNode, ByRef View As FormViewDescription, Name As String, Icon As AdminBitmapElementType, ViewType As Type, ControlType As Type)
        If API.LoggedinAdministrator.PermissionProfile.Permission(Element) = Permission.Full Then
            If Not Me.PerformanceMonitoringNode.Children.Contains(Node) Then
                If Node Is Nothing Then Node = New ScopeNode(True)
                If View Is Nothing Then View = New FormViewDescription()
                InitNode(Node, View, Name, Icon, ViewType, ControlType)
                Me.PerformanceMonitoringNode.Children.Add(Node)
            Else
                RenameNode(Node, View, Name)
            End If
        ElseIf Me.PerformanceMonitoringNode.Children.Contains(Node) Then
            Me.PerformanceMonitoringNode.Children.Remove(Node)
            Node = Nothing
            View = Nothing
        End If
    End Sub

    Private Sub CreateUsersProfileNode()
        If API.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Agent_ProfileConfiguration) = Permission.Full Then
            If Not Me.GroupsNode.Children.Contains(Me.UserProfileNodeFormView) Then
                If Me.UserProfileNodeFormView Is Nothing Then Me.UserProfileNodeFormView = New ScopeNode(True)
                If Me.UserProfileFormViewList Is Nothing Then Me.UserProfileFormViewList = New FormViewDescription()
                InitNode(Me.UserProfileNodeFormView, Me.UserProfileFormViewList, "AgentProfiles", AdminBitmapElementType.UserProfileGroup, GetType(UserProfilesListViewSnapin), GetType(ListViewControl))
                Me.GroupsNode.Children.Add(Me.UserProfileNodeFormView)
            Else
                RenameNode(Me.UserProfileNodeFormView, Me.UserProfileFormViewList, "AgentProfiles")
            End If
        ElseIf Me.GroupsNode IsNot Nothing AndAlso Me.GroupsNode.Children.Contains(Me.UserProfileNodeFormView) Then
            Me.GroupsNode.Children.Remove(Me.UserProfileNodeFormView)
            Me.UserProfileNodeFormView = Nothing
            Me.UserProfileFormViewList = Nothing
        End If
    End Sub

    ' Agents, ACDs, campaigns and contacts are built for every administrator (_CreateNodes checks
    ' no permission for them); their list views offer each entry by the administrator's permission
    ' for it.

    Private Sub CreateUsersNode()
        CreateServerChild(Me.UserNodeFormView, Me.UserFormViewList, "Agents", AdminBitmapElementType.Users, GetType(UsersListViewSnapin))
    End Sub

    Private Sub CreateACDsNode()
        CreateServerChild(Me.ACDNodeFormView, Me.ACDFormViewList, "ACDs", AdminBitmapElementType.ACDs, GetType(ACDsListViewSnapin))
    End Sub

    Private Sub CreateCampaignsNode()
        CreateServerChild(Me.CampaignNodeFormView, Me.CampaignFormViewList, "Campaigns", AdminBitmapElementType.Campaigns, GetType(CampaignsListViewSnapin))
    End Sub

    Private Sub CreateContactsNode()
        CreateServerChild(Me.ContactNodeFormView, Me.ContactFormViewList, "Contacts", AdminBitmapElementType.Contacts, GetType(ConversationListViewSnapin))
    End Sub

    Private Sub CreateServerChild(ByRef Node As ScopeNode, ByRef View As FormViewDescription, Name As String, Icon As AdminBitmapElementType, ViewType As Type)
        If Not Me.Children.Contains(Node) Then
            If Node Is Nothing Then Node = New ScopeNode(True)
            If View Is Nothing Then View = New FormViewDescription()
            InitNode(Node, View, Name, Icon, ViewType, GetType(ListViewControl))
            Me.Children.Add(Node)
        Else
            RenameNode(Node, View, Name)
        End If
    End Sub

    Private Sub CreateWallboardDisplayNode()
        CreateWallboardChild(General_PermissionElement.Wallboard_DisplayConfiguration, Me.WallboardDisplaysNodeFormView, Me.WallboardDisplaysNodeFormList, "WallboardDisplays", AdminBitmapElementType.WallboardDisplays, GetType(WallboardDisplaysListViewSnapin))
    End Sub

    Private Sub CreateWallboardsNode()
        CreateWallboardChild(General_PermissionElement.Wallboard_WallboardConfiguration, Me.WallboardsNodeFormView, Me.WallboardsNodeFormList, "WallboardConfigurations", AdminBitmapElementType.WallboardConfigurations, GetType(WallboardsListViewSnapin))
    End Sub

    ''' <summary>A child of the wallboard folder, which CreateWallboardNode builds first.</summary>
    Private Sub CreateWallboardChild(Element As General_PermissionElement, ByRef Node As ScopeNode, ByRef View As FormViewDescription, Name As String, Icon As AdminBitmapElementType, ViewType As Type)
        If API.LoggedinAdministrator.PermissionProfile.Permission(Element) = Permission.Full Then
            If Not Me.WallboardConfigurationNode.Children.Contains(Node) Then
                If Node Is Nothing Then Node = New ScopeNode(True)
                If View Is Nothing Then View = New FormViewDescription()
                InitNode(Node, View, Name, Icon, ViewType, GetType(ListViewControl))
                Me.WallboardConfigurationNode.Children.Add(Node)
            Else
                RenameNode(Node, View, Name)
            End If
        ElseIf Me.WallboardConfigurationNode.Children.Contains(Node) Then
            Me.WallboardConfigurationNode.Children.Remove(Node)
            Node = Nothing
            View = Nothing
        End If
    End Sub

    Private Sub InitNode(Node As ScopeNode, View As FormViewDescription, Name As String, Icon As AdminBitmapElementType, ViewType As Type, ControlType As Type)
        Node.ViewDescriptions.Clear()
        Node.DisplayName = Localizer.Localize(Name)
        Node.Tag = Me.API
        Node.ImageIndex = SnapinBitmapManager.GetSmallBitmapIndex(Icon, ElementSelectionState.Unselected)
        Node.SelectedImageIndex = SnapinBitmapManager.GetSmallBitmapIndex(Icon, ElementSelectionState.Selected)
        View.DisplayName = Localizer.Localize(Name)
        View.Tag = Me.API
        View.ViewType = ViewType
        View.ControlType = ControlType
        Node.ViewDescriptions.Add(View)
    End Sub

    Private Sub RenameNode(Node As ScopeNode, View As FormViewDescription, Name As String)
        Node.DisplayName = Localizer.Localize(Name)
        View.DisplayName = Localizer.Localize(Name)
    End Sub

End Class

Partial Public Class AdministrationSnapin

    ''' <summary>
    ''' Runs the server node's actions (CreateActionItems; each tag is the action's name in upper
    ''' case): each opens its form or sends its request to the server.
    ''' </summary>
    Protected Overrides Sub OnAction(action As Microsoft.ManagementConsole.Action, status As AsyncStatus)
        Try
            Select Case CStr(action.Tag)
                Case "DISCONNECT"
                    ' The reverse of the root node's Connect: the server leaves the console and
                    ' the list of registered servers.
                    Shutdown()
                    RemoveServer(API.ServerName)
                    Me.Parent.Children.Remove(Me)
                Case "CONFIG", "SHOW"
                    Dim Form As New ServerDataForm(API)
                    ' Show opens the settings read-only: there is nothing to save.
                    Form.BTNSave.Visible = (CStr(action.Tag) = "CONFIG")
                    ShowForm(Form)
                Case "MAINTENANCE"
                    CleanDBForm = New CleanDatabaseForm(API)
                    If ShowDialog(CleanDBForm) = DialogResult.OK Then
                        API.SendMessage(New VellaTo.GeneralMessaging.MSG_Clean_Database With {
                                        .DeleteStartTime = CleanDBForm.DeleteStartTime,
                                        .Skills = CleanDBForm.SkillsToDelete,
                                        .Agents = CleanDBForm.AgentsToDelete,
                                        .Languages = CleanDBForm.LanguagesToDelete})
                    End If
                Case "BACKUP", "CLEANBACKUP"
                    ' The backup list, where backups are deleted (and restored).
                    ShowForm(New Backup(API))
                Case "CREATEBACKUP"
                    API.SendMessage(New VellaTo.AdministratorMessaging.MSG_Admin_Create_Backup)
                Case "PASSIVE", "ACTIVE"
                    API.SendMessage(New VellaTo.DispatcherMessaging.MSG_Dispatcher_ServerState With {
                                    .ServerAddress = API.ServerName,
                                    .State = If(CStr(action.Tag) = "PASSIVE", VellaTo.GeneralEnums.ServerState.Passive, VellaTo.GeneralEnums.ServerState.Active)})
                Case "ACTIVITYANSWERESTATE", "ACTIVITYANSWERESTATEOFF"
                    ' Whether this administrator answers the agents' activity requests; stored
                    ' with the administrator, the action pane then offers the opposite.
                    API.LoggedinAdministrator.HandleActivityRequests = (CStr(action.Tag) = "ACTIVITYANSWERESTATE")
                    API.RequestSaveAdministrator(API.LoggedinAdministrator)
                    CreateActionItems()
                    SetServerStrings()
                Case "LICMANAGER"
                    LicensingManager = New LicenseManager(API)
                    ShowForm(LicensingManager)
                    API.Request_Licensing()
            End Select
        Catch ex As Exception
            AdminTrace.Error(ex)
        Finally
            MyBase.OnAction(action, status)
        End Try
    End Sub

End Class

Partial Public Class AdministrationSnapin

    ''' <summary>
    ''' Joins the handlers of DatabaseAndAlarmEvents, which show their forms and notices, to their events; like the
    ''' handlers of RegisterAndAgentRequests and ServerEvents they run on the snap-in's thread.
    ''' </summary>
    Private Sub JoinServerMessageHandlers()
        AddHandler API.StandbyLicensingErrorReceived, Sub(s, e) SnapIn.BeginInvokeIfRequired(Sub() API_StandbyLicensing(s, e))
        AddHandler API.Unregistered, Sub(s, e) SnapIn.BeginInvokeIfRequired(Sub() API_Unregister(s, e))
        AddHandler API.DatabaseBackupCreated, Sub(s, e) SnapIn.BeginInvokeIfRequired(Sub() API_DatabaseBackup(s, e))
        AddHandler API.DatabaseBackupDeleted, Sub(s, e) SnapIn.BeginInvokeIfRequired(Sub() API_DatabaseBackupDelete(s, e))
        AddHandler API.DatabaseBackupRestored, Sub(s, e) SnapIn.BeginInvokeIfRequired(Sub() API_DatabaseBackupRestore(s, e))
        AddHandler API.SynchronizationElementCountReceived, Sub(s, e) SnapIn.BeginInvokeIfRequired(Sub() API_TrackingDataCount(s, e))
        AddHandler API.DatabaseCleanResultReceived, Sub(s, e) SnapIn.BeginInvokeIfRequired(Sub() API_DatabaseClean(s, e))
        AddHandler API.AlarmOccurred, Sub(s, e) SnapIn.BeginInvokeIfRequired(Sub() API_AlarmOccurred(s, e))
        AddHandler API.AlarmsReceived, Sub(s, e) SnapIn.BeginInvokeIfRequired(Sub() API_AlarmReceived(s, e))
        AddHandler API.AlarmUpdated, Sub(s, e) SnapIn.BeginInvokeIfRequired(Sub() API_AlarmUpdated(s, e))
        AddHandler API.AlarmResolved, Sub(s, e) SnapIn.BeginInvokeIfRequired(Sub() API_AlarmResolved(s, e))
    End Sub

End Class
