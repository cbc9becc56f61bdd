' Builds the snap-in's scope tree for the logged-in administrator, adding or removing child nodes
' according to the permission profile and the licence. _CreateNodes is the entry point: it applies
' the administrator's culture, stops if login is refused, creates the action items, and then, when
' licensed, calls the per-area Create and Remove methods in a fixed order. Each Create method is
' idempotent: it builds and attaches a node only if it is not already a child, and otherwise only
' refreshes its localized display name. Running _CreateNodes again therefore updates the tree
' without duplicating nodes. Remove paths detach nodes and reset their fields to Nothing, so a
' later Create builds fresh objects.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Data
Imports wellevex
Imports wellevex.Localization
Imports Microsoft
Imports Microsoft.ManagementConsole
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.Utils.Menu
Imports DevExpress.Utils.Text
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraScheduler.Win
Imports DevExpress.XtraEditors
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UserDesigner
Imports DevExpress.XtraScheduler
Imports wellevex.LicensingFramework
Imports VellaTo
Imports VellaTo.GeneralFunctions
Imports VellaTo.Translation
Imports VellaTo.Contacts
Imports VellaTo.Permissions.Base
Imports CCAdministrationShared.SharedFunctions
Imports CCAdministrationShared
Imports AdminAPI
Imports System.Globalization
Imports System.Data.Odbc
Imports CCAdministrationSnapin.SharedControls.ListView.Generic
Imports DevExpress.Utils.Extensions

Partial Public Class AdministrationSnapin
    Inherits ScopeNode

#Region "Fields"
#End Region

#Region "Properties"
    ''' <summary>
    ''' Reduces the profile to one overall level. Root administrators get Full. Otherwise all
    ''' fifteen elements are checked for Full before any is checked for Read. Example:
    ''' Agent_Configuration at Read and WebUsers at Full yields Full, not Read. None is returned
    ''' when API, the logged-in administrator or the profile is Nothing, when no element is Full or
    ''' Read, or after an exception.
    ''' </summary>
    Private Function ServerPermission() As Permissions.Base.Permission
        Try
            If Me.API IsNot Nothing AndAlso Me.API.LoggedinAdministrator IsNot Nothing Then
                With Me.API.LoggedinAdministrator
                    'Administrator Permission and Administrator Profile Permission are both inherited from Permission,
                    'this is why we have to check for IsRootAdmin because only AdministratorProfile has these permissions.
                    If .IsRootAdmin Then
                        Return Permissions.Base.Permission.Full
                    End If
                    ' Without a profile no branch matches, so a non-root administrator falls
                    ' through to None.
                    If .PermissionProfile IsNot Nothing Then
                        If .PermissionProfile.Permission(General_PermissionElement.Admin_ProfileConfiguration) = Permissions.Base.Permission.Full Then
                            Return Permissions.Base.Permission.Full
                        ElseIf .PermissionProfile.Permission(General_PermissionElement.Admin_Configuration) = Permissions.Base.Permission.Full Then
                            Return Permissions.Base.Permission.Full
                        ElseIf .PermissionProfile.Permission(General_PermissionElement.ACD_Configuration) = Permissions.Base.Permission.Full Then
                            Return Permissions.Base.Permission.Full
                        ElseIf .PermissionProfile.Permission(General_PermissionElement.GlobalElements) = Permissions.Base.Permission.Full Then
                            Return Permissions.Base.Permission.Full
                        ElseIf .PermissionProfile.Permission(General_PermissionElement.Language_Configuration) = Permissions.Base.Permission.Full Then
                            Return Permissions.Base.Permission.Full
                        ElseIf .PermissionProfile.Permission(General_PermissionElement.Skill_GroupConfiguration) = Permissions.Base.Permission.Full Then
                            Return Permissions.Base.Permission.Full
                        ElseIf .PermissionProfile.Permission(General_PermissionElement.Language_GroupConfiguration) = Permissions.Base.Permission.Full Then
                            Return Permissions.Base.Permission.Full
                        ElseIf .PermissionProfile.Permission(General_PermissionElement.Agent_ProfileConfiguration) = Permissions.Base.Permission.Full Then
                            Return Permissions.Base.Permission.Full
                        ElseIf .PermissionProfile.Permission(General_PermissionElement.Agent_Configuration) = Permissions.Base.Permission.Full Then
                            Return Permissions.Base.Permission.Full
                        ElseIf .PermissionProfile.Permission(General_PermissionElement.BoilerPlate_Configuration) = Permissions.Base.Permission.Full Then
                            Return Permissions.Base.Permission.Full
                        ElseIf .PermissionProfile.Permission(General_PermissionElement.SpellCheckerDictionary_Configuration) = Permissions.Base.Permission.Full Then
                            Return Permissions.Base.Permission.Full
                        ElseIf .PermissionProfile.Permission(General_PermissionElement.WebUsers) = Permissions.Base.Permission.Full Then
                            Return Permissions.Base.Permission.Full
                        ElseIf .PermissionProfile.Permission(General_PermissionElement.WebUserSessions) = Permissions.Base.Permission.Full Then
                            Return Permissions.Base.Permission.Full
                        ElseIf .PermissionProfile.Permission(General_PermissionElement.Wallboard_WallboardConfiguration) = Permissions.Base.Permission.Full Then
                            Return Permissions.Base.Permission.Full
                        ElseIf .PermissionProfile.Permission(General_PermissionElement.Wallboard_DisplayConfiguration) = Permissions.Base.Permission.Full Then
                            Return Permissions.Base.Permission.Full

                            'Now for read permission
                        ElseIf .PermissionProfile.Permission(General_PermissionElement.Admin_ProfileConfiguration) = Permissions.Base.Permission.Read Then
                            Return Permissions.Base.Permission.Read
                        ElseIf .PermissionProfile.Permission(General_PermissionElement.Admin_Configuration) = Permissions.Base.Permission.Read Then
                            Return Permissions.Base.Permission.Read
                        ElseIf .PermissionProfile.Permission(General_PermissionElement.ACD_Configuration) = Permissions.Base.Permission.Read Then
                            Return Permissions.Base.Permission.Read
                        ElseIf .PermissionProfile.Permission(General_PermissionElement.GlobalElements) = Permissions.Base.Permission.Read Then
                            Return Permissions.Base.Permission.Read
                        ElseIf .PermissionProfile.Permission(General_PermissionElement.Language_Configuration) = Permissions.Base.Permission.Read Then
                            Return Permissions.Base.Permission.Read
                        ElseIf .PermissionProfile.Permission(General_PermissionElement.Skill_GroupConfiguration) = Permissions.Base.Permission.Read Then
                            Return Permissions.Base.Permission.Read
                        ElseIf .PermissionProfile.Permission(General_PermissionElement.Language_GroupConfiguration) = Permissions.Base.Permission.Read Then
                            Return Permissions.Base.Permission.Read
                        ElseIf .PermissionProfile.Permission(General_PermissionElement.Agent_ProfileConfiguration) = Permissions.Base.Permission.Read Then
                            Return Permissions.Base.Permission.Read
                        ElseIf .PermissionProfile.Permission(General_PermissionElement.Agent_Configuration) = Permissions.Base.Permission.Read Then
                            Return Permissions.Base.Permission.Read
                        ElseIf .PermissionProfile.Permission(General_PermissionElement.BoilerPlate_Configuration) = Permissions.Base.Permission.Read Then
                            Return Permissions.Base.Permission.Read
                        ElseIf .PermissionProfile.Permission(General_PermissionElement.SpellCheckerDictionary_Configuration) = Permissions.Base.Permission.Read Then
                            Return Permissions.Base.Permission.Read
                        ElseIf .PermissionProfile.Permission(General_PermissionElement.WebUsers) = Permissions.Base.Permission.Read Then
                            Return Permissions.Base.Permission.Read
                        ElseIf .PermissionProfile.Permission(General_PermissionElement.WebUserSessions) = Permissions.Base.Permission.Read Then
                            Return Permissions.Base.Permission.Read
                        ElseIf .PermissionProfile.Permission(General_PermissionElement.Wallboard_WallboardConfiguration) = Permissions.Base.Permission.Read Then
                            Return Permissions.Base.Permission.Read
                        ElseIf .PermissionProfile.Permission(General_PermissionElement.Wallboard_DisplayConfiguration) = Permissions.Base.Permission.Read Then
                            Return Permissions.Base.Permission.Read
                        End If
                    End If
                End With
            End If
        Catch ex As Exception
            ' The exception is only logged; execution reaches the final Return, so a failure is
            ' reported as None, the most restrictive level.
            AdminTrace.Error(ex)
        End Try
        Return Permissions.Base.Permission.None
    End Function
#End Region

#Region "Sub Routines"
    Private Sub ResetNode(Node As ScopeNode)
        SnapIn.BeginInvokeIfRequired(Sub()
                                         With Node
                                         End With

                                     End Sub)

    End Sub

    ''' <summary>
    ''' Either builds, refreshes or prunes the whole tree. The Finally block closes the splash
    ''' screen on every exit path, including the early Exit Sub returns and exceptions.
    ''' </summary>
    Private Sub _CreateNodes()
        Try
            ' With no logged-in administrator nothing is built or removed, but the splash screen
            ' still gets its close attempt in Finally.
            If Me.API.LoggedinAdministrator Is Nothing Then
                Exit Sub
            End If
            ' The culture is set before any Localize call, so every display name below uses the
            ' administrator's language. An unknown culture name makes the CultureInfo constructor
            ' throw, and the Catch below then skips the entire build.
            If Not String.IsNullOrEmpty(API?.LoggedinAdministrator?.Culture) Then
                GeneralFunctions.CurrentCulture = New System.Globalization.CultureInfo(Me.API.LoggedinAdministrator.Culture)
            End If
            ' When login is refused, a modal dialog uses the same localized text for its title and
            ' body. No action items or nodes are created.
            If Not Me.API.LoggedinAdministrator.IsLoginAllowed Then
                Dim InfoFormClass As New InfoForm(Me.API)

                InfoFormClass.Text = Localizer.Localize("LogonNotPossible")

                InfoFormClass.InfoText.Text = Localizer.Localize("LogonNotPossible")
                ShowDialog(InfoFormClass)
                Exit Sub
            End If

            ' Action items are created before the licence check, so they exist even when
            ' hasLicense is False.
            CreateActionItems()

            ' Without a licence no node is created or removed, so the tree stays as it was.
            If hasLicense Then

                'Admin Stuff
                CreateAdministratorsNode()
                ' The administrators and administrator profiles nodes are requested without any
                ' permission check at this level.
                CreateAdministratorProfilesNode()
                If Me.API.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.GDPR) = Permissions.Base.Permission.Full Then
                    'moved relevant nodes to GDPR-Node, changings to other nodes may cause changes of GDPR Tool aswell.
                    Me.CreateGDPRElementsNode()
                    Me.CreateTicketFindAndExportNode()
                    Me.CreatePersonalDataNode()
                Else 'remove GDPR Tool
                    ' Any GDPR level other than Full, including Read, removes the GDPR tool.
                    Me.RemoveGDPRNode()
                End If
                'Global Elements Stuff
                If Me.API.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Holiday_Configuration) = Permissions.Base.Permission.Full _
                    Or Me.API.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Activity_Configuration) = Permissions.Base.Permission.Full _
                    Or Me.API.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Language_Configuration) = Permissions.Base.Permission.Full _
                    Or Me.API.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Skill_Configuration) = Permissions.Base.Permission.Full _
                    Or Me.API.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Skill_Qualification) = Permissions.Base.Permission.Full _
                    Or Me.API.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.VIPClass_Configuration) = Permissions.Base.Permission.Full _
                    Or Me.API.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.VIPClass_Filters) = Permissions.Base.Permission.Full _
                    Or Me.API.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.ContactClass_Configuration) = Permissions.Base.Permission.Full _
                    Or Me.API.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.ContactClass_Filters) = Permissions.Base.Permission.Full _
                    Or Me.API.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.BoilerPlate_Configuration) = Permissions.Base.Permission.Full _
                        Or Me.API.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.SpellCheckerDictionary_Configuration) = Permissions.Base.Permission.Full _
                    Or Me.API.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.RoutingGroups) = Permissions.Base.Permission.Full Then


                    ' The group node is created before its children because CreateBoilerPlateNode
                    ' and CreateSpellCheckerDictionaryNode add to GlobalElementsNode.Children
                    ' without a null check. Full on any one of the twelve elements shows the
                    ' group, and shown child methods re-check their own element. Example: only
                    ' SpellCheckerDictionary_Configuration is Full, so the dictionaries node is
                    ' attached and an existing boiler plate node is removed.
                    Me.CreateGlobalElementsNode()


                    Me.CreateHolidaysNode()
                    Me.CreateActivitiesNode()
                    Me.CreateLanguagesNode()
                    Me.CreateSkillsNode()
                    Me.CreateQualificationsNode()
                    Me.CreateVIPClassesNode()
                    Me.CreateVIPClassFilterNode()
                    Me.CreateContactClassesNode()
                    Me.CreateContactClassFiltersNode()

                    Me.CreateBoilerPlateNode()
                    Me.CreateSpellCheckerDictionaryNode()
                    Me.CreateRoutingGroupsNode()

                Else 'remove Global Elements
                    ' Reached only when none of the twelve elements is Full, so the whole group
                    ' goes rather than single children.
                    Me.RemoveGlobalElementsNode()
                End If

                ' There is no Else here, so this call does not remove the performance monitoring
                ' nodes when PerformanceCounters drops below Full.
                If Me.API.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.PerformanceCounters) = Permissions.Base.Permission.Full Then
                    Me.CreatePerformanceMonitoringGroupNode()
                    Me.CreatePerformanceIndicatorsNode()
                    Me.CreateAlarmSeveritiesNode()
                    Me.CreateSeverityMappingsNode()
                    Me.CreateActiveAlarmsNode()
                    Me.CreateClosedAlarmsNode()
                End If


                'Groups / Permission Stuff
                If Me.API.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Skill_GroupConfiguration) = Permissions.Base.Permission.Full _
                    Or Me.API.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Language_GroupConfiguration) = Permissions.Base.Permission.Full _
                    Or Me.API.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Agent_ProfileConfiguration) = Permissions.Base.Permission.Full Then

                    ' The parent groups node is created before the language group, skill group and
                    ' user profile nodes are requested.
                    Me.CreateGroupsNode()

                    Me.CreateLanguageGroupsNode()
                    Me.CreateSkillGroupsNode()
                    Me.CreateUsersProfileNode()
                Else 'remove Group / Permission Stuff
                    ' Reached only when none of the three group elements is Full.
                    Me.RemoveGroupsNode()
                End If


                ' Users, ACDs, campaigns and contacts are requested on every licensed build
                ' without a permission check at this level.
                Me.CreateUsersNode()

                Me.CreateACDsNode()
                Me.CreateCampaignsNode()

                Me.CreateContactsNode()


                ' The report nodes are eligible when the value from BestACDPermission or
                ' BestCampaignPermission for Report is Full, or when web portal session logging is
                ' Full.
                If Me.API.LoggedinAdministrator.PermissionProfile.BestACDPermission(ACD_PermissionElement.Report) = Permissions.Base.Permission.Full _
                    Or Me.API.LoggedinAdministrator.PermissionProfile.BestCampaignPermission(Campaign_PermissionElement.Report) = Permissions.Base.Permission.Full _
                    Or Me.API.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.WebPortalSessionsLogging) = Permissions.Base.Permission.Full _
                    Or Me.API.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.WebPortalSessionsLogging) = Permissions.Base.Permission.Full Then


                    ' The reporting nodes are only built when exactly one booking of the report
                    ' administrator feature belongs to this administrator: user type Administrator
                    ' and a name equal apart from case. Zero or two such bookings build nothing,
                    ' and so does a missing Licensing object. In either of those cases nothing is
                    ' removed either, because the Else only applies when the permission check
                    ' fails.
                    ' A licence without the report module feature (Feature returns Nothing) builds
                    ' nothing here too, instead of ending CreateNodes before the wallboard nodes.
                    If Me.API.Licensing IsNot Nothing AndAlso Me.API.Licensing.Feature(FeatureType.ADMINISTRATION_ReportModule)?.BookedBy IsNot Nothing AndAlso Me.API.Licensing.Feature(FeatureType.ADMINISTRATION_ReportModule).BookedBy.Where(Function(C) C.UserType = UserType.Admin AndAlso String.Compare(C.UserName, Me.API.LoggedinAdministrator.Name, True) = 0).Count = 1 Then
                        ' The four report nodes are created together, in this order.
                        Me.CreateCrystalReportsNode()

                        Me.CreateReportingNode()
                        Me.CreateReportDesignerNode()

                        Me.CreateReportNode()
                    End If
                Else 'remove Reporting
                    ' Removal only follows from the permission check failing, not from the
                    ' licensing condition inside.
                    Me.RemoveReportingNode()
                End If

                ' Full on either wallboard element is enough. CreateWallboardNode runs first so
                ' WallboardConfigurationNode exists before the display and wallboard list nodes
                ' are requested.
                If Me.API.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Wallboard_WallboardConfiguration) = Permissions.Base.Permission.Full Or Me.API.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Wallboard_DisplayConfiguration) = Permissions.Base.Permission.Full Then
                    Me.CreateWallboardNode()
                    Me.CreateWallboardDisplayNode()
                    Me.CreateWallboardsNode()
                Else
                    ' Neither wallboard element is Full, so the wallboard parent and its two known
                    ' children are detached.
                    Me.RemoveWallboardNode()
                End If

            End If
        Catch ex As Exception
            ' An exception aborts the remaining steps. Nodes already created or removed stay that
            ' way until the next run.
            AdminTrace.Error(ex)
        Finally
            ' This Try keeps a failure while checking the splash screen from escaping the Finally
            ' block.
            Try
                If Me.SplashScreen.Visible Then

                    ' Close is marshalled through BeginInvokeIfRequired and may run later. Its own
                    ' Try is needed because the outer Catch will have finished by then.
                    SnapIn.BeginInvokeIfRequired(Sub()
                                                     Try
                                                         Me.SplashScreen.Close()

                                                     Catch ee As Exception
                                                         GeneralTrace.Trace.Error(ee)
                                                     End Try

                                                 End Sub)
                End If
            Catch ex As Exception
                ' Only failures from reading Visible or queuing the delegate reach this handler.
                AdminTrace.Error(ex)
            End Try
        End Try

    End Sub
#End Region

#Region "Boiler Plate Node"
    ''' <summary>
    ''' Builds or prunes the boiler plate node under GlobalElementsNode. With Full, a node not yet
    ''' attached is configured and attached, reusing existing field objects when they are non-null.
    ''' An attached node only has its names relabelled. Without Full, the node is detached and both
    ''' fields are cleared. The Full branch requires GlobalElementsNode to be non-null, which
    ''' _CreateNodes ensures by creating it first.
    ''' </summary>
    Private Sub CreateBoilerPlateNode()
        If Me.API.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.BoilerPlate_Configuration) = Permissions.Base.Permission.Full Then
            If Not Me.GlobalElementsNode.Children.Contains(Me.BoilerPlatesNodeFormView) Then
                If Me.BoilerPlatesNodeFormView Is Nothing Then
                    Me.BoilerPlatesNodeFormView = New ScopeNode(True)
                End If
                If Me.BoilerPlatesFormViewList Is Nothing Then
                    Me.BoilerPlatesFormViewList = New FormViewDescription()
                End If
                ' A reused node may still hold the description from an earlier attach. Clearing it
                ' first leaves exactly one list view after the Add below.
                Me.BoilerPlatesNodeFormView.ViewDescriptions.Clear()
                Me.BoilerPlatesNodeFormView.DisplayName = Localizer.Localize("BoilerPlates")
                ' The API object travels with the node through Tag, and also with the view
                ' description.
                Me.BoilerPlatesNodeFormView.Tag = Me.API
                Me.BoilerPlatesNodeFormView.ImageIndex = SnapinBitmapManager.GetSmallBitmapIndex(IconManager.AdminBitmapElementType.BoilerPlates)
                Me.BoilerPlatesNodeFormView.SelectedImageIndex = SnapinBitmapManager.GetSmallBitmapIndex(IconManager.AdminBitmapElementType.BoilerPlates, IconManager.ElementSelectionState.Unselected)

                ' Only one branch of the enclosing If attaches the node, so repeated calls cannot
                ' add it twice.
                Me.GlobalElementsNode.Children.Add(Me.BoilerPlatesNodeFormView)

                Me.BoilerPlatesFormViewList.DisplayName = Localizer.Localize("BoilerPlates")
                Me.BoilerPlatesFormViewList.Tag = Me.API
                ' The view description pairs the list view snap-in type with ListViewControl as
                ' the hosted control.
                Me.BoilerPlatesFormViewList.ViewType = GetType(BoilerPlatesListViewSnapin)
                Me.BoilerPlatesFormViewList.ControlType = GetType(ListViewControl)
                Me.BoilerPlatesNodeFormView.ViewDescriptions.Add(Me.BoilerPlatesFormViewList)
            Else

                ' Already attached, so only the names change. This is what makes a culture change
                ' visible on a rebuild.
                Me.BoilerPlatesNodeFormView.DisplayName = Localizer.Localize("BoilerPlates")
                Me.BoilerPlatesFormViewList.DisplayName = Localizer.Localize("BoilerPlates")
            End If
        Else
            ' The removal path guards against Nothing because it can run before the global
            ' elements group was ever built.
            If Me.GlobalElementsNode IsNot Nothing Then

                If Me.GlobalElementsNode.Children IsNot Nothing AndAlso Me.GlobalElementsNode.Children.Contains(Me.BoilerPlatesNodeFormView) Then
                    Me.GlobalElementsNode.Children.Remove(Me.BoilerPlatesNodeFormView)
                    ' Clearing both fields makes the next Full call build new objects instead of
                    ' reattaching the old ones.
                    Me.BoilerPlatesNodeFormView = Nothing
                    Me.BoilerPlatesFormViewList = Nothing
                End If
            End If
        End If


    End Sub
#End Region

#Region "Spell Checker Dictionary Node"
    ''' <summary>
    ''' Follows the same build, relabel and detach pattern as CreateBoilerPlateNode, keyed on
    ''' SpellCheckerDictionary_Configuration and showing the dictionaries list view. It equally
    ''' requires GlobalElementsNode to be non-null when the permission is Full.
    ''' </summary>
    Private Sub CreateSpellCheckerDictionaryNode()
        If Me.API.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.SpellCheckerDictionary_Configuration) = Permissions.Base.Permission.Full Then
            If Not Me.GlobalElementsNode.Children.Contains(Me.SpellCheckerDictionariesNodeFormView) Then
                If Me.SpellCheckerDictionariesNodeFormView Is Nothing Then
                    Me.SpellCheckerDictionariesNodeFormView = New ScopeNode(True)
                End If
                If Me.SpellCheckerDictionariesFormViewList Is Nothing Then
                    Me.SpellCheckerDictionariesFormViewList = New FormViewDescription()
                End If
                ' Clearing first leaves exactly one view description when a reused node is
                ' reattached.
                Me.SpellCheckerDictionariesNodeFormView.ViewDescriptions.Clear()
                Me.SpellCheckerDictionariesNodeFormView.DisplayName = Localizer.Localize("SpellCheckerDictionaries")
                Me.SpellCheckerDictionariesNodeFormView.Tag = Me.API
                Me.SpellCheckerDictionariesNodeFormView.ImageIndex = SnapinBitmapManager.GetSmallBitmapIndex(IconManager.AdminBitmapElementType.Distionaries)
                Me.SpellCheckerDictionariesNodeFormView.SelectedImageIndex = SnapinBitmapManager.GetSmallBitmapIndex(IconManager.AdminBitmapElementType.Distionaries, IconManager.ElementSelectionState.Unselected)

                Me.GlobalElementsNode.Children.Add(Me.SpellCheckerDictionariesNodeFormView)

                Me.SpellCheckerDictionariesFormViewList.DisplayName = Localizer.Localize("SpellCheckerDictionaries")
                Me.SpellCheckerDictionariesFormViewList.Tag = Me.API
                Me.SpellCheckerDictionariesFormViewList.ViewType = GetType(SpellCheckerDictionariesListViewSnapin)
                Me.SpellCheckerDictionariesFormViewList.ControlType = GetType(ListViewControl)
                Me.SpellCheckerDictionariesNodeFormView.ViewDescriptions.Add(Me.SpellCheckerDictionariesFormViewList)
            Else

                ' Already attached, so only the node name and the view name are relabelled.
                Me.SpellCheckerDictionariesNodeFormView.DisplayName = Localizer.Localize("SpellCheckerDictionaries")
                Me.SpellCheckerDictionariesFormViewList.DisplayName = Localizer.Localize("SpellCheckerDictionaries")
            End If
        Else
            If Me.GlobalElementsNode IsNot Nothing Then

                If Me.GlobalElementsNode.Children IsNot Nothing AndAlso Me.GlobalElementsNode.Children.Contains(Me.SpellCheckerDictionariesNodeFormView) Then
                    Me.GlobalElementsNode.Children.Remove(Me.SpellCheckerDictionariesNodeFormView)
                    ' Both fields are cleared together, so a later attach never pairs a new node
                    ' with an old description.
                    Me.SpellCheckerDictionariesNodeFormView = Nothing
                    Me.SpellCheckerDictionariesFormViewList = Nothing
                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' Attaches the wallboard container directly under the snap-in root. It gets no view
    ''' description, only children. When a detached node is reused, its old views and children are
    ''' cleared before it is attached, so the following Create calls start from an empty container.
    ''' </summary>
    Private Sub CreateWallboardNode()
        If Not Me.Children.Contains(Me.WallboardConfigurationNode) Then
            If Me.WallboardConfigurationNode Is Nothing Then
                Me.WallboardConfigurationNode = New ScopeNode(True)
            End If


            Me.WallboardConfigurationNode.ViewDescriptions.Clear()
            Me.WallboardConfigurationNode.DisplayName = Localizer.Localize("Wallboards")
            Me.WallboardConfigurationNode.ImageIndex = SnapinBitmapManager.GetSmallBitmapIndex(IconManager.AdminBitmapElementType.Wallboard)
            Me.WallboardConfigurationNode.SelectedImageIndex = SnapinBitmapManager.GetSmallBitmapIndex(IconManager.AdminBitmapElementType.Wallboard, IconManager.ElementSelectionState.Unselected)
            ' Clearing Children here means any display or wallboard list nodes left from an
            ' earlier attach must be added again by the calls that follow.
            Me.WallboardConfigurationNode.Children.Clear()
            Me.Children.Add(Me.WallboardConfigurationNode)

        Else
            ' Already attached, so only the name is relabelled and the existing children are kept.
            Me.WallboardConfigurationNode.DisplayName = Localizer.Localize("Wallboards")
        End If
    End Sub

    ''' <summary>
    ''' Detaches the displays node and the wallboards node from the container, then the container
    ''' from the root, resetting each field. It does nothing when the container field is Nothing, so
    ''' calling it repeatedly is harmless.
    ''' </summary>
    Private Sub RemoveWallboardNode()
        If Me.WallboardConfigurationNode IsNot Nothing Then

            ' Each child's node and list fields are reset only if that child was actually
            ' attached.
            If Me.WallboardConfigurationNode.Children.Contains(Me.WallboardDisplaysNodeFormView) Then
                Me.WallboardConfigurationNode.Children.Remove(Me.WallboardDisplaysNodeFormView)
                Me.WallboardDisplaysNodeFormView = Nothing
                Me.WallboardDisplaysNodeFormList = Nothing
            End If
            If Me.WallboardConfigurationNode.Children.Contains(Me.WallboardsNodeFormView) Then
                Me.WallboardConfigurationNode.Children.Remove(Me.WallboardsNodeFormView)
                Me.WallboardsNodeFormView = Nothing
                Me.WallboardsNodeFormList = Nothing
            End If

            ' The container is removed last, after its known children have been detached and their
            ' fields released.
            If Me.Children.Contains(Me.WallboardConfigurationNode) Then
                Me.Children.Remove(Me.WallboardConfigurationNode)
                Me.WallboardConfigurationNode = Nothing
            End If

        End If

    End Sub

#End Region


End Class
