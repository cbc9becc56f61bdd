' Adds and removes permission-gated MMC scope nodes for the snap-in's tree, each backed by a
' ScopeNode field and, for list nodes, a FormViewDescription field. Each create method reads the
' logged-in administrator's permission profile from API. With Full permission it either builds and
' attaches a detached node (lazily creating both objects, then setting icons, localized names and
' the view and control types) or, if the node is already attached, only refreshes its localized
' names. Without permission it detaches the node and clears both fields, so a later call rebuilds
' them. Container nodes (GroupsNode, ReportingNode, GDPRElementsNode, GlobalElementsNode) must be
' set before their child methods run, which fixes the call order.
#Region "Options"
Imports System.Drawing
Imports System.Windows
Imports System.Windows.Forms
#End Region
#Region "Imports"
Imports Microsoft.VisualBasic
Imports System
Imports Microsoft.ManagementConsole
Imports System.Resources
Imports wellevex.Localization.Localizer
Imports wellevex.CoreLib.Types.CoreTypes
Imports Microsoft.ManagementConsole.Advanced
Imports System.ComponentModel
Imports wellevex.CoreLib.Serializer
Imports DevExpress.XtraCharts
Imports DevExpress.Utils.Extensions
Imports wellevex.EMail.Base
Imports DevExpress.XtraScheduler.UI
Imports System.Reflection
Imports System.Security
Imports System.Runtime.InteropServices.ComTypes
Imports DevExpress.Charts.Native
Imports DevExpress.XtraCharts.Designer.Native
Imports System.Security.Policy
#End Region
Partial Public Class AdministrationSnapin
    Inherits ScopeNode

    'Language Groups Node   
#Region "Sub RemoveGroupsNode()"
    ''' <summary>
    ''' Removes the group node.
    ''' </summary>
    Private Sub RemoveGroupsNode()
        ' Tears down the groups subtree one child at a time before detaching GroupsNode itself.
        ' Each child's fields are cleared only when that child was attached, so a detached child
        ' keeps its objects and a later create call reuses them.
        If Not GroupsNode Is Nothing Then
            If GroupsNode.Children.Contains(LanguageGroupsNodeFormView) Then
                GroupsNode.Children.Remove(LanguageGroupsNodeFormView)

                ' The node and its description are cleared together because the create method
                ' tests each for Nothing separately; clearing only one would pair a fresh node
                ' with the old description.
                LanguageGroupsNodeFormView = Nothing
                LanguageGroupsNodeFormList = Nothing
            End If
            ' The skill groups child follows the same pattern: detach it first, then drop both
            ' references.
            If GroupsNode.Children.Contains(SkillGroupsNodeFormView) Then
                GroupsNode.Children.Remove(SkillGroupsNodeFormView)

                SkillGroupsNodeFormView = Nothing
                SkillGroupsNodeFormList = Nothing
            End If

            If GroupsNode.Children.Contains(AgentProfilesConfigurationNode) Then
                GroupsNode.Children.Remove(AgentProfilesConfigurationNode)

                AgentProfilesConfigurationNode = Nothing
                AgentProfilesConfigurationList = Nothing
            End If
            ' GroupsNode is cleared only if it was attached to this root; if it was never added,
            ' the field keeps its value.
            If MyBase.Children.Contains(GroupsNode) Then
                MyBase.Children.Remove(GroupsNode)

                GroupsNode = Nothing
            End If
        End If
    End Sub
#End Region

#Region "Sub CreateLanguageGroupsNode()"
    ''' <summary>
    ''' Creates the language groups node.
    ''' </summary>
    Private Sub CreateLanguageGroupsNode()
        ' Only a Full Language_GroupConfiguration permission shows the node, and any lower level
        ' goes to the removal branch. This branch reads GroupsNode.Children without a Nothing
        ' check, so GroupsNode must be set before the call; the removal branch tolerates Nothing.
        If API.LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.General_PermissionElement.Language_GroupConfiguration) = VellaTo.Permissions.Base.Permission.Full Then
            ' Contains chooses between building and refreshing. A node that is not attached,
            ' whether new or left detached by an earlier removal, is fully configured and added.
            ' An attached node only has its texts relocalized.
            If GroupsNode.Children.Contains(LanguageGroupsNodeFormView) = False Then
                ' The True argument is the MMC hideExpandIcon flag. The Is Nothing tests let a
                ' detached but still referenced node and description be reused instead of
                ' recreated.
                If LanguageGroupsNodeFormView Is Nothing Then LanguageGroupsNodeFormView = New ScopeNode(True)
                If LanguageGroupsNodeFormList Is Nothing Then LanguageGroupsNodeFormList = New FormViewDescription

                ' Clearing matters when the node is reused: its old description would still be in
                ' ViewDescriptions, and the Add below would list it a second time.
                LanguageGroupsNodeFormView.ViewDescriptions.Clear()

                LanguageGroupsNodeFormView.DisplayName = Localize("LanguageGroups")
                ' API is placed in the Tag of both the node and the description, so the view built
                ' from ViewType can read the same API object.
                LanguageGroupsNodeFormView.Tag = API
                ' Separate lookups for the Unselected and Selected states give the tree a distinct
                ' icon while the node is highlighted.
                LanguageGroupsNodeFormView.ImageIndex = CCAdministrationShared.SharedFunctions.SnapinBitmapManager.GetSmallBitmapIndex(IconManager.AdminBitmapElementType.LanguageGroups, IconManager.ElementSelectionState.Unselected)
                LanguageGroupsNodeFormView.SelectedImageIndex = CCAdministrationShared.SharedFunctions.SnapinBitmapManager.GetSmallBitmapIndex(IconManager.AdminBitmapElementType.LanguageGroups, IconManager.ElementSelectionState.Selected)
                GroupsNode.Children.Add(LanguageGroupsNodeFormView)

                LanguageGroupsNodeFormList.DisplayName = Localize("LanguageGroups")
                LanguageGroupsNodeFormList.Tag = API
                ' ViewType names the MMC view class for the result pane, and ControlType names the
                ' WinForms control it hosts; a list view control backs the language groups list
                ' here.
                LanguageGroupsNodeFormList.ViewType = GetType(LanguageGroupsListViewSnapin)
                LanguageGroupsNodeFormList.ControlType = GetType(ListViewControl)
                LanguageGroupsNodeFormView.ViewDescriptions.Add(LanguageGroupsNodeFormList)
            Else
                ' Calling the method again on an attached node only re-reads Localize, so running
                ' it after a UI language change renames the node without rebuilding it.
                LanguageGroupsNodeFormView.DisplayName = Localize("LanguageGroups")
                LanguageGroupsNodeFormList.DisplayName = Localize("LanguageGroups")
            End If
        Else
            ' Unlike the build branch, removal guards GroupsNode against Nothing. The references
            ' are dropped only when the node was attached.
            If Not GroupsNode Is Nothing Then
                If GroupsNode.Children.Contains(LanguageGroupsNodeFormView) Then
                    GroupsNode.Children.Remove(LanguageGroupsNodeFormView)

                    LanguageGroupsNodeFormView = Nothing
                    LanguageGroupsNodeFormList = Nothing
                End If

            End If
        End If
    End Sub
#End Region

    'CrystalReports Node
#Region "Sub CreateCrystalReportsNode()"
    ''' <summary>
    ''' Creates the crystal reports node.
    ''' </summary>
    Private Sub CreateCrystalReportsNode()
        ' Or, not OrElse, is used, so both permission lookups are evaluated. The node appears when
        ' either the ACD report permission or the campaign report permission is Full; for example,
        ' ACD Full with a lower campaign level still shows it.
        If API.LoggedinAdministrator.PermissionProfile.BestACDPermission(VellaTo.Permissions.Base.ACD_PermissionElement.Report) = VellaTo.Permissions.Base.Permission.Full Or _
            API.LoggedinAdministrator.PermissionProfile.BestCampaignPermission(VellaTo.Permissions.Base.Campaign_PermissionElement.Report) = VellaTo.Permissions.Base.Permission.Full Then
            ' This node hangs directly off the snap-in root, so MyBase.Children is its parent
            ' collection.
            If MyBase.Children.Contains(CrystalReportsNodeFormView) = False Then
                If CrystalReportsNodeFormView Is Nothing Then CrystalReportsNodeFormView = New ScopeNode(True)
                If CrystalReportsNodeFormList Is Nothing Then CrystalReportsNodeFormList = New FormViewDescription

                CrystalReportsNodeFormView.ViewDescriptions.Clear()

                ' The name is two localized pieces joined by a space. It is built the same way for
                ' the node and the description in both branches, so the two stay identical.
                CrystalReportsNodeFormView.DisplayName = Localize("Reports") + " " + Localize("EOL")
                CrystalReportsNodeFormView.Tag = API
                CrystalReportsNodeFormView.ImageIndex = CCAdministrationShared.SharedFunctions.SnapinBitmapManager.GetSmallBitmapIndex(IconManager.AdminBitmapElementType.Reports, IconManager.ElementSelectionState.Unselected)
                CrystalReportsNodeFormView.SelectedImageIndex = CCAdministrationShared.SharedFunctions.SnapinBitmapManager.GetSmallBitmapIndex(IconManager.AdminBitmapElementType.Reports, IconManager.ElementSelectionState.Selected)
                MyBase.Children.Add(CrystalReportsNodeFormView)

                CrystalReportsNodeFormList.DisplayName = Localize("Reports") + " " + Localize("EOL")
                CrystalReportsNodeFormList.Tag = API
                CrystalReportsNodeFormList.ViewType = GetType(CrystalReportsListViewSnapin)
                CrystalReportsNodeFormList.ControlType = GetType(ListViewControl)
                CrystalReportsNodeFormView.ViewDescriptions.Add(CrystalReportsNodeFormList)
            Else
                CrystalReportsNodeFormView.DisplayName = Localize("Reports") + " " + Localize("EOL")
                CrystalReportsNodeFormList.DisplayName = Localize("Reports") + " " + Localize("EOL")
            End If
        Else
            ' Without either report permission the node is detached and both fields are cleared,
            ' so a later call with restored permission rebuilds it from scratch.
            If MyBase.Children.Contains(CrystalReportsNodeFormView) Then
                MyBase.Children.Remove(CrystalReportsNodeFormView)

                CrystalReportsNodeFormView = Nothing
                CrystalReportsNodeFormList = Nothing
            End If
        End If
    End Sub
#End Region

    'Reporting module Node
#Region "Sub CreateReportingNode()"
    ''' <summary>
    ''' Creates the reporting module container under the root. The container gets no view
    ''' description of its own. CreateReportDesignerNode and CreateReportNode attach its children
    ''' and dereference ReportingNode, so this method must run first and leave the node set.
    ''' </summary>
    Private Sub CreateReportingNode()
        ' Access requires Full ReportExecution permission or root administrator status; a root
        ' admin passes whatever the permission profile says.
        If API.LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.General_PermissionElement.ReportExecution) = VellaTo.Permissions.Base.Permission.Full Or _
            API.LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.General_PermissionElement.ReportExecution) = VellaTo.Permissions.Base.Permission.Full Or _
                API.LoggedinAdministrator.IsRootAdmin Then
            If MyBase.Children.Contains(ReportingNode) = False Then
                If ReportingNode Is Nothing Then ReportingNode = New ScopeNode(True)

                ' Clearing does nothing on a new node and drops stale descriptions from a reused
                ' one; no description is added afterwards.
                ReportingNode.ViewDescriptions.Clear()

                ReportingNode.DisplayName = Localize("ReportingModule")
                ReportingNode.Tag = API
                ReportingNode.ImageIndex = CCAdministrationShared.SharedFunctions.SnapinBitmapManager.GetSmallBitmapIndex(IconManager.AdminBitmapElementType.Reports, IconManager.ElementSelectionState.Unselected)
                ReportingNode.SelectedImageIndex = CCAdministrationShared.SharedFunctions.SnapinBitmapManager.GetSmallBitmapIndex(IconManager.AdminBitmapElementType.Reports, IconManager.ElementSelectionState.Unselected)
                MyBase.Children.Add(ReportingNode)
            Else
                ReportingNode.DisplayName = Localize("ReportingModule")
            End If
        Else
            ' Removal is delegated so that the report designer child is detached before the
            ' container itself.
            RemoveReportingNode()
        End If
    End Sub

    ''' <summary>
    ''' Detaches the report designer child, clearing its fields, and then detaches the reporting
    ''' container from the root and clears ReportingNode. Each step acts only when that node was
    ''' attached.
    ''' </summary>
    Private Sub RemoveReportingNode()
        If Not ReportingNode Is Nothing Then
            If ReportingNode.Children.Contains(ReportDesignerNodeFormView) Then
                ReportingNode.Children.Remove(ReportDesignerNodeFormView)

                ReportDesignerNodeFormView = Nothing
                ReportDesignerNodeFormViewList = Nothing
            End If


            If MyBase.Children.Contains(ReportingNode) Then
                MyBase.Children.Remove(ReportingNode)

                ReportingNode = Nothing
            End If
        End If
    End Sub
#End Region

#Region "Sub CreateReportDesignerNode()"
    ''' <summary>
    ''' Builds the report design child under ReportingNode using the container's permission rule, so
    ''' it appears whenever the container qualifies. ReportingNode is dereferenced in both branches,
    ''' so CreateReportingNode must have set it first.
    ''' </summary>
    Private Sub CreateReportDesignerNode()
        If API.LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.General_PermissionElement.ReportExecution) = VellaTo.Permissions.Base.Permission.Full Or _
            API.LoggedinAdministrator.IsRootAdmin Then
            If ReportingNode.Children.Contains(ReportDesignerNodeFormView) = False Then
                If ReportDesignerNodeFormView Is Nothing Then ReportDesignerNodeFormView = New ScopeNode(True)
                If ReportDesignerNodeFormViewList Is Nothing Then ReportDesignerNodeFormViewList = New FormViewDescription

                ReportDesignerNodeFormView.ViewDescriptions.Clear()

                ReportDesignerNodeFormView.DisplayName = Localize("ReportDesign")
                ReportDesignerNodeFormView.Tag = API
                ReportDesignerNodeFormView.ImageIndex = CCAdministrationShared.SharedFunctions.SnapinBitmapManager.GetSmallBitmapIndex(IconManager.AdminBitmapElementType.Reports, IconManager.ElementSelectionState.Unselected)
                ReportDesignerNodeFormView.SelectedImageIndex = CCAdministrationShared.SharedFunctions.SnapinBitmapManager.GetSmallBitmapIndex(IconManager.AdminBitmapElementType.Reports, IconManager.ElementSelectionState.Selected)
                ReportingNode.Children.Add(ReportDesignerNodeFormView)

                ReportDesignerNodeFormViewList.DisplayName = Localize("ReportDesign")
                ReportDesignerNodeFormViewList.Tag = API
                ' ReportDesignListViewSnapin provides the result view; the node uses the same
                ' Reports icon pair as the reports list.
                ReportDesignerNodeFormViewList.ViewType = GetType(ReportDesignListViewSnapin)
                ReportDesignerNodeFormViewList.ControlType = GetType(ListViewControl)
                ReportDesignerNodeFormView.ViewDescriptions.Add(ReportDesignerNodeFormViewList)
            Else
                ReportDesignerNodeFormView.DisplayName = Localize("ReportDesign")
                ReportDesignerNodeFormViewList.DisplayName = Localize("ReportDesign")
            End If
        Else
            ' Without permission only this child is detached; the container stays under the root.
            If ReportingNode.Children.Contains(ReportDesignerNodeFormView) Then
                ReportingNode.Children.Remove(ReportDesignerNodeFormView)

                ReportDesignerNodeFormView = Nothing
                ReportDesignerNodeFormViewList = Nothing
            End If
        End If
    End Sub
#End Region

#Region "Sub CreateReportNode()"
    ''' <summary>
    ''' Adds the reports list under ReportingNode with the container's permission rule. If
    ''' ReportsNodeFormView is still referenced but its old container was replaced, Contains on the
    ''' new container is False, so the old objects are reused through the clear-and-add path.
    ''' </summary>
    Private Sub CreateReportNode()
        If API.LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.General_PermissionElement.ReportExecution) = VellaTo.Permissions.Base.Permission.Full Or _
           API.LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.General_PermissionElement.ReportExecution) = VellaTo.Permissions.Base.Permission.Full Or _
               API.LoggedinAdministrator.IsRootAdmin Then
            If ReportingNode.Children.Contains(ReportsNodeFormView) = False Then
                If ReportsNodeFormView Is Nothing Then ReportsNodeFormView = New ScopeNode(True)
                If ReportsNodeFormList Is Nothing Then ReportsNodeFormList = New FormViewDescription

                ReportsNodeFormView.ViewDescriptions.Clear()

                ReportsNodeFormView.DisplayName = Localize("Reports")
                ReportsNodeFormView.Tag = API
                ReportsNodeFormView.ImageIndex = CCAdministrationShared.SharedFunctions.SnapinBitmapManager.GetSmallBitmapIndex(IconManager.AdminBitmapElementType.Reports, IconManager.ElementSelectionState.Unselected)
                ReportsNodeFormView.SelectedImageIndex = CCAdministrationShared.SharedFunctions.SnapinBitmapManager.GetSmallBitmapIndex(IconManager.AdminBitmapElementType.Reports, IconManager.ElementSelectionState.Selected)
                ReportingNode.Children.Add(ReportsNodeFormView)

                ReportsNodeFormList.DisplayName = Localize("Reports")
                ReportsNodeFormList.Tag = API
                ReportsNodeFormList.ViewType = GetType(ReportListViewSnapin)
                ReportsNodeFormList.ControlType = GetType(ListViewControl)
                ReportsNodeFormView.ViewDescriptions.Add(ReportsNodeFormList)
            Else
                ReportsNodeFormView.DisplayName = Localize("Reports")
                ReportsNodeFormList.DisplayName = Localize("Reports")
            End If
        Else
            If ReportingNode.Children.Contains(ReportsNodeFormView) Then
                ReportingNode.Children.Remove(ReportsNodeFormView)

                ReportsNodeFormView = Nothing
                ReportsNodeFormList = Nothing
            End If
        End If
    End Sub
#End Region

    'AdminNode
#Region "Sub CreateAdministratorsNode()"
    ''' <summary>
    ''' The administrators list sits directly under the root and requires Full Admin_Configuration;
    ''' the same permission also gates the personal data node under GDPR.
    ''' </summary>
    Private Sub CreateAdministratorsNode()
        If API.LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.General_PermissionElement.Admin_Configuration) = VellaTo.Permissions.Base.Permission.Full Then
            If MyBase.Children.Contains(AdministratorsNodeFormView) = False Then
                If AdministratorsNodeFormView Is Nothing Then AdministratorsNodeFormView = New ScopeNode(True)
                If AdministratorsNodeFormList Is Nothing Then AdministratorsNodeFormList = New FormViewDescription

                AdministratorsNodeFormView.ViewDescriptions.Clear()

                AdministratorsNodeFormView.DisplayName = Localize("Administrators")
                AdministratorsNodeFormView.Tag = API
                AdministratorsNodeFormView.ImageIndex = CCAdministrationShared.SharedFunctions.SnapinBitmapManager.GetSmallBitmapIndex(IconManager.AdminBitmapElementType.Administrators, IconManager.ElementSelectionState.Unselected)
                AdministratorsNodeFormView.SelectedImageIndex = CCAdministrationShared.SharedFunctions.SnapinBitmapManager.GetSmallBitmapIndex(IconManager.AdminBitmapElementType.Administrators, IconManager.ElementSelectionState.Selected)
                MyBase.Children.Add(AdministratorsNodeFormView)

                AdministratorsNodeFormList.DisplayName = Localize("Administrators")
                AdministratorsNodeFormList.Tag = API
                AdministratorsNodeFormList.ViewType = GetType(AdministratorsListViewSnapin)
                AdministratorsNodeFormList.ControlType = GetType(ListViewControl)
                AdministratorsNodeFormView.ViewDescriptions.Add(AdministratorsNodeFormList)
            Else
                AdministratorsNodeFormView.DisplayName = Localize("Administrators")
                AdministratorsNodeFormList.DisplayName = Localize("Administrators")
            End If
        Else
            ' Without the permission the node is detached and both fields are cleared, as in the
            ' other create methods.
            If MyBase.Children.Contains(AdministratorsNodeFormView) Then
                MyBase.Children.Remove(AdministratorsNodeFormView)

                AdministratorsNodeFormView = Nothing
                AdministratorsNodeFormList = Nothing
            End If
        End If
    End Sub
#End Region

    'GDPR
#Region "Sub CreateGDPRElementsNode()"
    ''' <summary>
    ''' Creates the GDPR elements node.
    ''' </summary>
    Private Sub CreateGDPRElementsNode()
        ' The GDPR container is added without a permission check, without a Tag and without a view
        ' description; its child methods do the permission checks.
        If MyBase.Children.Contains(GDPRElementsNode) = False Then
            If GDPRElementsNode Is Nothing Then GDPRElementsNode = New ScopeNode(True)

            GDPRElementsNode.ViewDescriptions.Clear()

            GDPRElementsNode.DisplayName = Localize("GDPR")
            GDPRElementsNode.ImageIndex = CCAdministrationShared.SharedFunctions.SnapinBitmapManager.GetSmallBitmapIndex(IconManager.AdminBitmapElementType.GDPR, IconManager.ElementSelectionState.Unselected)
            GDPRElementsNode.SelectedImageIndex = CCAdministrationShared.SharedFunctions.SnapinBitmapManager.GetSmallBitmapIndex(IconManager.AdminBitmapElementType.GDPR, IconManager.ElementSelectionState.Selected)
            ' Clearing the children of a reused container detaches old child nodes. The Contains
            ' checks in CreateTicketFindAndExportNode and CreatePersonalDataNode then fail, and
            ' their still-referenced objects are re-added through the build path.
            GDPRElementsNode.Children.Clear()
            MyBase.Children.Add(GDPRElementsNode)
        Else
            ' When the container is already attached, only its name is refreshed and existing
            ' children stay in place.
            GDPRElementsNode.DisplayName = Localize("GDPR")
        End If
    End Sub
#End Region

#Region "Sub RemoveGDPRNode()"
    ''' <summary>
    ''' Detaches the GDPR container from the root and drops its reference. The child fields are not
    ''' cleared, so child calls on a newly created container reuse those objects.
    ''' </summary>
    Private Sub RemoveGDPRNode()
        If Not GDPRElementsNode Is Nothing Then
            If Me.Children.Contains(GDPRElementsNode) Then
                Me.Children.Remove(GDPRElementsNode)
                GDPRElementsNode = Nothing
            End If
        End If
    End Sub
#End Region

    'GDPR Children
#Region "Sub CreateTicketFindAndExportNode()"
    ''' <summary>
    ''' Creates the FindAndExport node.
    ''' </summary>
    Private Sub CreateTicketFindAndExportNode()
        ' Requires Full GDPR permission. GDPRElementsNode is dereferenced in both branches, so
        ' CreateGDPRElementsNode must run first.
        If API.LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.General_PermissionElement.GDPR) = VellaTo.Permissions.Base.Permission.Full Then
            If GDPRElementsNode.Children.Contains(TicketFindAndExportNodeFormView) = False Then
                If TicketFindAndExportNodeFormView Is Nothing Then TicketFindAndExportNodeFormView = New ScopeNode(True)
                If TicketFindAndExportNodeFormList Is Nothing Then TicketFindAndExportNodeFormList = New FormViewDescription

                TicketFindAndExportNodeFormView.ViewDescriptions.Clear()

                TicketFindAndExportNodeFormView.DisplayName = Localize("FindAndExport")
                TicketFindAndExportNodeFormView.Tag = API
                TicketFindAndExportNodeFormView.ImageIndex = CCAdministrationShared.SharedFunctions.SnapinBitmapManager.GetSmallBitmapIndex(IconManager.AdminBitmapElementType.Administrators, IconManager.ElementSelectionState.Unselected)
                TicketFindAndExportNodeFormView.SelectedImageIndex = CCAdministrationShared.SharedFunctions.SnapinBitmapManager.GetSmallBitmapIndex(IconManager.AdminBitmapElementType.Administrators, IconManager.ElementSelectionState.Selected)
                GDPRElementsNode.Children.Add(TicketFindAndExportNodeFormView)

                TicketFindAndExportNodeFormList.DisplayName = Localize("FindAndExport")
                TicketFindAndExportNodeFormList.Tag = API
                TicketFindAndExportNodeFormList.ViewType = GetType(TicketFindAndExportViewSnapin)
                ' Instead of ListViewControl, this description hosts a dedicated myCCControls
                ' control, paired with TicketFindAndExportViewSnapin.
                TicketFindAndExportNodeFormList.ControlType = GetType(myCCControls.TicketFindAndExportToolset)
                TicketFindAndExportNodeFormView.ViewDescriptions.Add(TicketFindAndExportNodeFormList)
            Else
                TicketFindAndExportNodeFormView.DisplayName = Localize("FindAndExport")
                TicketFindAndExportNodeFormList.DisplayName = Localize("FindAndExport")
            End If
        Else
            If GDPRElementsNode.Children.Contains(TicketFindAndExportNodeFormView) Then
                GDPRElementsNode.Children.Remove(TicketFindAndExportNodeFormView)

                TicketFindAndExportNodeFormView = Nothing
                TicketFindAndExportNodeFormList = Nothing
            End If
        End If
    End Sub
#End Region

#Region "Sub CreatePersonalDataNode()"
    ''' <summary>
    ''' Creates the PersonalData node.
    ''' </summary>
    Private Sub CreatePersonalDataNode()
        ' This node is gated by Admin_Configuration rather than the GDPR permission. An
        ' administrator with Full GDPR but not Full Admin_Configuration gets the find-and-export
        ' node but not this one.
        If API.LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.General_PermissionElement.Admin_Configuration) = VellaTo.Permissions.Base.Permission.Full Then
            If GDPRElementsNode.Children.Contains(PersonalDataNodeFormView) = False Then
                If PersonalDataNodeFormView Is Nothing Then PersonalDataNodeFormView = New ScopeNode(True)
                If PersonalDataNodeFormList Is Nothing Then PersonalDataNodeFormList = New FormViewDescription

                PersonalDataNodeFormView.ViewDescriptions.Clear()

                PersonalDataNodeFormView.DisplayName = Localize("PersonalData")
                PersonalDataNodeFormView.Tag = API
                PersonalDataNodeFormView.ImageIndex = CCAdministrationShared.SharedFunctions.SnapinBitmapManager.GetSmallBitmapIndex(IconManager.AdminBitmapElementType.Administrators, IconManager.ElementSelectionState.Unselected)
                PersonalDataNodeFormView.SelectedImageIndex = CCAdministrationShared.SharedFunctions.SnapinBitmapManager.GetSmallBitmapIndex(IconManager.AdminBitmapElementType.Administrators, IconManager.ElementSelectionState.Selected)
                GDPRElementsNode.Children.Add(PersonalDataNodeFormView)

                PersonalDataNodeFormList.DisplayName = Localize("PersonalData")
                PersonalDataNodeFormList.Tag = API
                PersonalDataNodeFormList.ViewType = GetType(PersonalDataViewSnapin)
                ' PersonalDataManager from myCCControls is the control hosted by this form view.
                PersonalDataNodeFormList.ControlType = GetType(myCCControls.PersonalDataManager)
                PersonalDataNodeFormView.ViewDescriptions.Add(PersonalDataNodeFormList)
            Else
                PersonalDataNodeFormView.DisplayName = Localize("PersonalData")
                PersonalDataNodeFormList.DisplayName = Localize("PersonalData")
            End If
        Else
            If GDPRElementsNode.Children.Contains(PersonalDataNodeFormView) Then
                GDPRElementsNode.Children.Remove(PersonalDataNodeFormView)

                PersonalDataNodeFormView = Nothing
                PersonalDataNodeFormList = Nothing
            End If
        End If
    End Sub
#End Region

    'Global Elements
    'Skills
#Region "Sub CreateSkillsNode()"
    ''' <summary>
    ''' Adds the skills list under GlobalElementsNode when Skill_Qualification is Full. The build
    ''' branch needs GlobalElementsNode set, while the removal branch first checks the node and its
    ''' Children for Nothing.
    ''' </summary>
    Private Sub CreateSkillsNode()
        If API.LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.General_PermissionElement.Skill_Qualification) = VellaTo.Permissions.Base.Permission.Full Then
            If GlobalElementsNode.Children.Contains(SkillsNodeFormView) = False Then
                If SkillsNodeFormView Is Nothing Then SkillsNodeFormView = New ScopeNode(True)
                If SkillsFormViewList Is Nothing Then SkillsFormViewList = New FormViewDescription

                SkillsNodeFormView.ViewDescriptions.Clear()

                SkillsNodeFormView.DisplayName = Localize("Skills")
                SkillsNodeFormView.Tag = API
                SkillsNodeFormView.ImageIndex = CCAdministrationShared.SharedFunctions.SnapinBitmapManager.GetSmallBitmapIndex(IconManager.AdminBitmapElementType.SkillQualifications, IconManager.ElementSelectionState.Unselected)
                SkillsNodeFormView.SelectedImageIndex = CCAdministrationShared.SharedFunctions.SnapinBitmapManager.GetSmallBitmapIndex(IconManager.AdminBitmapElementType.SkillQualifications, IconManager.ElementSelectionState.Selected)
                GlobalElementsNode.Children.Add(SkillsNodeFormView)

                SkillsFormViewList.DisplayName = Localize("Skills")
                SkillsFormViewList.Tag = API
                SkillsFormViewList.ViewType = GetType(SkillsListViewSnapin)
                SkillsFormViewList.ControlType = GetType(ListViewControl)
                SkillsNodeFormView.ViewDescriptions.Add(SkillsFormViewList)
            Else
                SkillsNodeFormView.DisplayName = Localize("Skills")
                SkillsFormViewList.DisplayName = Localize("Skills")
            End If
        Else
            ' The nested Nothing checks let removal run before the global elements container
            ' exists; in that case nothing happens.
            If Not GlobalElementsNode Is Nothing Then
                If Not GlobalElementsNode.Children Is Nothing Then
                    If GlobalElementsNode.Children.Contains(SkillsNodeFormView) Then
                        GlobalElementsNode.Children.Remove(SkillsNodeFormView)

                        SkillsNodeFormView = Nothing
                        SkillsFormViewList = Nothing
                    End If
                End If
            End If
        End If
    End Sub
#End Region

    'Global Elements
    'Languages
#Region "Sub CreateLanguagesNode()"
    ''' <summary>
    ''' Same structure as CreateSkillsNode but gated on Language_Configuration; this node uses the
    ''' Administrators icon pair.
    ''' </summary>
    Private Sub CreateLanguagesNode()
        If API.LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.General_PermissionElement.Language_Configuration) = VellaTo.Permissions.Base.Permission.Full Then
            If GlobalElementsNode.Children.Contains(LanguagesNodeFormView) = False Then
                If LanguagesNodeFormView Is Nothing Then LanguagesNodeFormView = New ScopeNode(True)
                If LanguagesFormViewList Is Nothing Then LanguagesFormViewList = New FormViewDescription

                LanguagesNodeFormView.ViewDescriptions.Clear()

                LanguagesNodeFormView.DisplayName = Localize("Languages")
                LanguagesNodeFormView.Tag = API
                LanguagesNodeFormView.ImageIndex = CCAdministrationShared.SharedFunctions.SnapinBitmapManager.GetSmallBitmapIndex(IconManager.AdminBitmapElementType.Administrators, IconManager.ElementSelectionState.Unselected)
                LanguagesNodeFormView.SelectedImageIndex = CCAdministrationShared.SharedFunctions.SnapinBitmapManager.GetSmallBitmapIndex(IconManager.AdminBitmapElementType.Administrators, IconManager.ElementSelectionState.Selected)
                GlobalElementsNode.Children.Add(LanguagesNodeFormView)

                LanguagesFormViewList.DisplayName = Localize("Languages")
                LanguagesFormViewList.Tag = API
                LanguagesFormViewList.ViewType = GetType(LanguagesListViewSnapin)
                LanguagesFormViewList.ControlType = GetType(ListViewControl)
                LanguagesNodeFormView.ViewDescriptions.Add(LanguagesFormViewList)
            Else
                LanguagesNodeFormView.DisplayName = Localize("Languages")
                LanguagesFormViewList.DisplayName = Localize("Languages")
            End If
        Else
            ' Removal matches the skills node: nothing happens when the container or its children
            ' collection is missing, and the fields are cleared only for an attached node.
            If Not GlobalElementsNode Is Nothing Then
                If Not GlobalElementsNode.Children Is Nothing Then
                    If GlobalElementsNode.Children.Contains(LanguagesNodeFormView) Then
                        GlobalElementsNode.Children.Remove(LanguagesNodeFormView)

                        LanguagesNodeFormView = Nothing
                        LanguagesFormViewList = Nothing
                    End If
                End If
            End If
        End If
    End Sub
#End Region


End Class
