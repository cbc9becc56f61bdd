' Builds and tears down permission-gated scope nodes in the management console tree under this
' snap-in's root. There are two container nodes: a global elements container and a groups
' container. The global elements container holds contact classes, activities, holidays and a
' qualifications sub-container, and the groups container holds skill groups. An administrator
' profiles node hangs directly under the root. Each content node is a pair of fields, a ScopeNode
' and the FormViewDescription that opens its list view; the containers are plain ScopeNodes.
' Containers must be created before their children, because the child methods use the container's
' Children directly. Removal detaches children first and sets their fields to Nothing, so the next
' permitted call builds fresh instances.
Imports wellevex.Localization
Imports VellaTo.Events
Imports CCAdministrationShared.Events
Imports System.Windows.Forms
Imports System.Security.Permissions
Imports IconManager
Imports CCAdministrationShared.SharedFunctions
Imports Reporting.Events
Imports Reporting.SharedFunctions
Imports VellaTo.Permissions.Base
Imports RentaRen.Events

Partial Public Class AdministrationSnapin
    Inherits Microsoft.ManagementConsole.ScopeNode

    ''' <summary>
    ''' Shows the contact classes node under the global elements container only while the logged-in
    ''' administrator has Full contact-class configuration permission. With any lower permission it
    ''' takes the removal branch. In the Full branch GlobalElementsNode must already exist, since
    ''' its Children is used without a null check; CreateGlobalElementsNode provides that.
    ''' </summary>
    Private Sub CreateContactClassesNode()
        If API.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.ContactClass_Configuration) = Permission.Full Then

            ' A node that is not yet attached gets built. Instances still held in the fields are
            ' reused, and new ones are made only when a field is Nothing, for example on the first
            ' call or after a removal set it to Nothing.
            If Not Me.GlobalElementsNode.Children.Contains(Me.ContactClassesNodeFormView) Then
                If Me.ContactClassesNodeFormView Is Nothing Then Me.ContactClassesNodeFormView = New Microsoft.ManagementConsole.ScopeNode(True)
                If Me.ContactClassesNodeFormList Is Nothing Then Me.ContactClassesNodeFormList = New Microsoft.ManagementConsole.FormViewDescription()
                'clear viewdescriptions collection
                Me.ContactClassesNodeFormView.ViewDescriptions.Clear()
                'init node
                Me.ContactClassesNodeFormView.DisplayName = Localizer.Localize("ContactClasses")
                ' The node and its view description both carry the same API object in Tag, so
                ' either can hand the connection on to what MMC opens for it.
                Me.ContactClassesNodeFormView.Tag = Me.API
                ' Both icon indices come from the bitmap manager for the same element type, one
                ' for the unselected and one for the selected state, so the tree swaps icons on
                ' selection.
                Me.ContactClassesNodeFormView.ImageIndex = SnapinBitmapManager.GetSmallBitmapIndex(AdminBitmapElementType.ContactNode, ElementSelectionState.Unselected)
                Me.ContactClassesNodeFormView.SelectedImageIndex = SnapinBitmapManager.GetSmallBitmapIndex(AdminBitmapElementType.ContactNode, ElementSelectionState.Selected)
                'add node to globalelements node
                Me.GlobalElementsNode.Children.Add(Me.ContactClassesNodeFormView)
                'create view descriptions
                Me.ContactClassesNodeFormList.DisplayName = Localizer.Localize("ContactClasses")
                Me.ContactClassesNodeFormList.Tag = Me.API
                ' ViewType names the snap-in view class and ControlType the Windows Forms control
                ' it hosts; MMC creates both when the node is selected in the scope pane.
                Me.ContactClassesNodeFormList.ViewType = GetType(ContactClassesListViewSnapin)
                Me.ContactClassesNodeFormList.ControlType = GetType(ListViewControl)
                ' Because ViewDescriptions was cleared above, a reused node ends up with exactly
                ' one description rather than collecting a duplicate on each rebuild.
                Me.ContactClassesNodeFormView.ViewDescriptions.Add(Me.ContactClassesNodeFormList)
            Else
                ' A node that is already attached only gets its localized names re-read, for both
                ' the tree label and the view title. Icons, Tag and view types stay as first set.
                Me.ContactClassesNodeFormView.DisplayName = Localizer.Localize("ContactClasses")
                Me.ContactClassesNodeFormList.DisplayName = Localizer.Localize("ContactClasses")
            End If
        Else
            ' These guards let the removal run even when the global elements container was never
            ' built or was already removed; in that case nothing happens.
            If Me.GlobalElementsNode IsNot Nothing Then
                If Me.GlobalElementsNode.Children IsNot Nothing Then
                    If Me.GlobalElementsNode.Children.Contains(Me.ContactClassesNodeFormView) Then
                        Me.GlobalElementsNode.Children.Remove(Me.ContactClassesNodeFormView)
                        ' Setting both fields to Nothing makes the next Full-permission call
                        ' create new node and view instances instead of reattaching the old ones.
                        Me.ContactClassesNodeFormView = Nothing
                        Me.ContactClassesNodeFormList = Nothing
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same build, refresh or remove pattern, gated on Full administrator profile configuration
    ''' permission. This node attaches to the root's own Children, not to the global elements
    ''' container. It therefore needs no container to exist and is not affected when the global
    ''' elements container is removed.
    ''' </summary>
    Private Sub CreateAdministratorProfilesNode()
        If API.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Admin_ProfileConfiguration) = Permission.Full Then
            ' Me.Children always exists on this root node, which is why neither this test nor the
            ' removal branch needs a null guard.
            If Not Me.Children.Contains(Me.AdministratorProfileNodeFormView) Then
                If Me.AdministratorProfileNodeFormView Is Nothing Then Me.AdministratorProfileNodeFormView = New Microsoft.ManagementConsole.ScopeNode(True)
                If Me.AdministratorProfileNodeFormList Is Nothing Then Me.AdministratorProfileNodeFormList = New Microsoft.ManagementConsole.FormViewDescription()
                'clear viewdescriptions collection
                Me.AdministratorProfileNodeFormView.ViewDescriptions.Clear()
                'init node
                Me.AdministratorProfileNodeFormView.DisplayName = Localizer.Localize("AdministratorProfiles")
                Me.AdministratorProfileNodeFormView.Tag = Me.API
                Me.AdministratorProfileNodeFormView.ImageIndex = SnapinBitmapManager.GetSmallBitmapIndex(AdminBitmapElementType.AdministratorProfiles, ElementSelectionState.Unselected)
                Me.AdministratorProfileNodeFormView.SelectedImageIndex = SnapinBitmapManager.GetSmallBitmapIndex(AdminBitmapElementType.AdministratorProfiles, ElementSelectionState.Selected)
                'add node to root node
                Me.Children.Add(Me.AdministratorProfileNodeFormView)

                'create view descriptions
                Me.AdministratorProfileNodeFormList.DisplayName = Localizer.Localize("AdministratorProfiles")
                Me.AdministratorProfileNodeFormList.Tag = Me.API
                Me.AdministratorProfileNodeFormList.ViewType = GetType(AdministratorProfilesListViewSnapin)
                Me.AdministratorProfileNodeFormList.ControlType = GetType(ListViewControl)
                Me.AdministratorProfileNodeFormView.ViewDescriptions.Add(Me.AdministratorProfileNodeFormList)
            Else
                ' Only the two localized names are refreshed when the node is already in the tree.
                Me.AdministratorProfileNodeFormView.DisplayName = Localizer.Localize("AdministratorProfiles")
                Me.AdministratorProfileNodeFormList.DisplayName = Localizer.Localize("AdministratorProfiles")
            End If
        Else
            ' Detaching the node and setting the pair of fields to Nothing is the only cleanup; no
            ' view description is removed explicitly, because it goes away together with the node.
            If Me.Children.Contains(Me.AdministratorProfileNodeFormView) Then
                Me.Children.Remove(Me.AdministratorProfileNodeFormView)
                Me.AdministratorProfileNodeFormView = Nothing
                Me.AdministratorProfileNodeFormList = Nothing
            End If
        End If
    End Sub
    ''' <summary>
    ''' Activities node under the global elements container, gated on Full activity configuration
    ''' permission. It uses the ActivityManagement resource key for both the tree label and the view
    ''' title. Like the contact classes node, the Full branch needs GlobalElementsNode to be built
    ''' first.
    ''' </summary>
    Private Sub CreateActivitiesNode()
        'start permission check
        If API.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Activity_Configuration) = Permission.Full Then

            ' This node is built only when it is not already a child; otherwise the Else branch
            ' just re-reads the localized names.
            If Not Me.GlobalElementsNode.Children.Contains(Me.ActivitiesNodeFormView) Then
                If Me.ActivitiesNodeFormView Is Nothing Then Me.ActivitiesNodeFormView = New Microsoft.ManagementConsole.ScopeNode(True)
                If Me.ActivitiesNodeFormList Is Nothing Then Me.ActivitiesNodeFormList = New Microsoft.ManagementConsole.FormViewDescription()
                'clear viewdescriptions collection
                Me.ActivitiesNodeFormView.ViewDescriptions.Clear()
                'init node
                Me.ActivitiesNodeFormView.DisplayName = Localizer.Localize("ActivityManagement")
                Me.ActivitiesNodeFormView.Tag = Me.API
                Me.ActivitiesNodeFormView.ImageIndex = SnapinBitmapManager.GetSmallBitmapIndex(AdminBitmapElementType.Activities, ElementSelectionState.Unselected)
                Me.ActivitiesNodeFormView.SelectedImageIndex = SnapinBitmapManager.GetSmallBitmapIndex(AdminBitmapElementType.Activities, ElementSelectionState.Selected)
                'add node to globalelements node
                Me.GlobalElementsNode.Children.Add(Me.ActivitiesNodeFormView)

                'create view descriptions
                Me.ActivitiesNodeFormList.DisplayName = Localizer.Localize("ActivityManagement")
                Me.ActivitiesNodeFormList.Tag = Me.API
                ' The list view class set here decides what MMC shows in the result pane when the
                ' activities node is selected.
                Me.ActivitiesNodeFormList.ViewType = GetType(ActivitiesListViewSnapin)
                Me.ActivitiesNodeFormList.ControlType = GetType(ListViewControl)
                Me.ActivitiesNodeFormView.ViewDescriptions.Add(Me.ActivitiesNodeFormList)
            Else
                Me.ActivitiesNodeFormView.DisplayName = Localizer.Localize("ActivityManagement")
                Me.ActivitiesNodeFormList.DisplayName = Localizer.Localize("ActivityManagement")
            End If
        Else
            ' With a lower permission the node is taken out of the container, and its fields are
            ' cleared so that a later grant builds new instances.
            If Me.GlobalElementsNode IsNot Nothing Then
                If Me.GlobalElementsNode.Children IsNot Nothing Then
                    If Me.GlobalElementsNode.Children.Contains(Me.ActivitiesNodeFormView) Then
                        Me.GlobalElementsNode.Children.Remove(Me.ActivitiesNodeFormView)
                        Me.ActivitiesNodeFormView = Nothing
                        Me.ActivitiesNodeFormList = Nothing
                    End If
                End If
            End If
        End If
        'end permission check
    End Sub

    ''' <summary>
    ''' Ensures the global elements container sits under the root. There is no permission check, so
    ''' it is always built. It has neither a view description nor a Tag of its own and serves only
    ''' as the parent for the content nodes.
    ''' </summary>
    Private Sub CreateGlobalElementsNode()
        If Not Me.Children.Contains(Me.GlobalElementsNode) Then
            'create nodes
            If Me.GlobalElementsNode Is Nothing Then Me.GlobalElementsNode = New Microsoft.ManagementConsole.ScopeNode(True)
            'clear viewdescriptions collection
            Me.GlobalElementsNode.ViewDescriptions.Clear()
            'init node
            Me.GlobalElementsNode.DisplayName = Localizer.Localize("GlobalElements")
            ' The container gets separate unselected and selected icons for the GlobalElements
            ' element type.
            Me.GlobalElementsNode.ImageIndex = SnapinBitmapManager.GetSmallBitmapIndex(AdminBitmapElementType.GlobalElements, ElementSelectionState.Unselected)
            Me.GlobalElementsNode.SelectedImageIndex = SnapinBitmapManager.GetSmallBitmapIndex(AdminBitmapElementType.GlobalElements, ElementSelectionState.Selected)
            ' Clearing Children on a new or reused but detached container means it starts empty.
            ' Child fields that still hold instances are then reattached by their own Create
            ' methods, since Contains reports them as absent.
            Me.GlobalElementsNode.Children.Clear()
            'add node
            Me.Children.Add(Me.GlobalElementsNode)
        Else
            ' A container that is already attached keeps its children; only its label is
            ' re-localized.
            Me.GlobalElementsNode.DisplayName = Localizer.Localize("GlobalElements")
        End If
    End Sub
    ''' <summary>
    ''' Removes every child of the global elements container that this class tracks, setting each
    ''' field pair to Nothing, and then the qualifications children and the container itself.
    ''' Children are detached before the container is taken off the root. Each block checks the
    ''' container and its Children again before acting.
    ''' </summary>
    Private Sub RemoveGlobalElementsNode()
        If Me.GlobalElementsNode IsNot Nothing Then
            'remove nodes
            If Me.GlobalElementsNode IsNot Nothing Then
                If Me.GlobalElementsNode.Children IsNot Nothing Then
                    ' Holidays pair.
                    If Me.GlobalElementsNode.Children.Contains(Me.HolidaysNodeFormView) Then

                        Me.GlobalElementsNode.Children.Remove(Me.HolidaysNodeFormView)
                        Me.HolidaysNodeFormView = Nothing
                        Me.HolidaysNodeFormList = Nothing


                    End If
                End If
            End If
            If Me.GlobalElementsNode IsNot Nothing Then
                If Me.GlobalElementsNode.Children IsNot Nothing Then
                    ' Activities pair.
                    If Me.GlobalElementsNode.Children.Contains(Me.ActivitiesNodeFormView) Then
                        Me.GlobalElementsNode.Children.Remove(Me.ActivitiesNodeFormView)
                        Me.ActivitiesNodeFormView = Nothing
                        Me.ActivitiesNodeFormList = Nothing
                    End If
                End If
            End If

            If Me.GlobalElementsNode IsNot Nothing Then
                If Me.GlobalElementsNode.Children IsNot Nothing Then
                    ' Languages pair; its view description field is LanguagesFormViewList.
                    If Me.GlobalElementsNode.Children.Contains(Me.LanguagesNodeFormView) Then
                        Me.GlobalElementsNode.Children.Remove(Me.LanguagesNodeFormView)
                        Me.LanguagesNodeFormView = Nothing
                        Me.LanguagesFormViewList = Nothing
                    End If
                End If
            End If

            If Me.GlobalElementsNode IsNot Nothing Then
                If Me.GlobalElementsNode.Children IsNot Nothing Then
                    ' Skills pair; its view description field is SkillsFormViewList.
                    If Me.GlobalElementsNode.Children.Contains(Me.SkillsNodeFormView) Then
                        Me.GlobalElementsNode.Children.Remove(Me.SkillsNodeFormView)
                        Me.SkillsNodeFormView = Nothing
                        Me.SkillsFormViewList = Nothing
                    End If
                End If
            End If

            If Me.GlobalElementsNode IsNot Nothing Then
                If Me.GlobalElementsNode.Children IsNot Nothing Then
                    ' The qualifications container is detached here while its own children are
                    ' left on it. Its field is set to Nothing, so the qualifications block further
                    ' down is skipped in this case.
                    If Me.GlobalElementsNode.Children.Contains(Me.QualificationScopeNode) Then
                        Me.GlobalElementsNode.Children.Remove(Me.QualificationScopeNode)
                        Me.QualificationScopeNode = Nothing
                    End If
                End If
            End If
            If Me.GlobalElementsNode IsNot Nothing Then
                If Me.GlobalElementsNode.Children IsNot Nothing Then
                    ' VIP classes pair.
                    If Me.GlobalElementsNode.Children.Contains(Me.VIPClassesNodeFormView) Then
                        Me.GlobalElementsNode.Children.Remove(Me.VIPClassesNodeFormView)
                        Me.VIPClassesNodeFormView = Nothing
                        Me.VIPClassesNodeFormList = Nothing
                    End If
                End If
            End If
            If Me.GlobalElementsNode IsNot Nothing Then
                If Me.GlobalElementsNode.Children IsNot Nothing Then
                    If Me.GlobalElementsNode.Children.Contains(Me.VIPClassesNodeFormView) Then
                        Me.GlobalElementsNode.Children.Remove(Me.VIPClassesNodeFormView)
                        Me.VIPClassesNodeFormView = Nothing
                        Me.VIPClassesNodeFormList = Nothing
                    End If
                End If
            End If
            If Me.GlobalElementsNode IsNot Nothing Then
                If Me.GlobalElementsNode.Children IsNot Nothing Then
                    ' Contact class filters pair.
                    If Me.GlobalElementsNode.Children.Contains(Me.ContactClassFiltersNodeFormView) Then
                        Me.GlobalElementsNode.Children.Remove(Me.ContactClassFiltersNodeFormView)
                        Me.ContactClassFiltersNodeFormView = Nothing
                        Me.ContactClassFiltersNodeFormList = Nothing
                    End If
                End If
            End If

            If Me.GlobalElementsNode IsNot Nothing Then
                If Me.GlobalElementsNode.Children IsNot Nothing Then
                    ' Contact classes pair.
                    If Me.GlobalElementsNode.Children.Contains(Me.ContactClassesNodeFormView) Then
                        Me.GlobalElementsNode.Children.Remove(Me.ContactClassesNodeFormView)
                        Me.ContactClassesNodeFormView = Nothing
                        Me.ContactClassesNodeFormList = Nothing
                    End If
                End If
            End If

        End If
        ' This block is reached only when the qualifications field is still set, that is, when the
        ' node was not a child of the global elements container above. It then detaches the
        ' language and skill qualification children, clears their fields, and finally drops the
        ' qualifications node itself.
        If Me.QualificationScopeNode IsNot Nothing Then
            If Me.QualificationScopeNode.Children.Contains(Me.LanguageQualificationsNodeFormView) Then
                Me.QualificationScopeNode.Children.Remove(Me.LanguageQualificationsNodeFormView)
                Me.LanguageQualificationsNodeFormView = Nothing
                Me.LanguageQualificationsNodeFormList = Nothing
            End If
            If Me.QualificationScopeNode.Children.Contains(Me.SkillQualificationsNodeFormView) Then
                Me.QualificationScopeNode.Children.Remove(Me.SkillQualificationsNodeFormView)
                Me.SkillQualificationsNodeFormView = Nothing
                Me.SkillQualificationsNodeFormList = Nothing
            End If
            If Me.QualificationScopeNode IsNot Nothing Then
                Me.GlobalElementsNode.Children.Remove(Me.QualificationScopeNode)
                Me.QualificationScopeNode = Nothing
            End If
        End If
        If Me.QualificationScopeNode IsNot Nothing Then
            If Me.GlobalElementsNode IsNot Nothing Then
                If Me.GlobalElementsNode.Children IsNot Nothing Then
                    If Me.GlobalElementsNode IsNot Nothing Then Me.GlobalElementsNode.Children.Remove(Me.QualificationScopeNode)
                End If
            End If
            Me.QualificationScopeNode = Nothing
        End If
        ' Last step: the container is taken off the root and its field set to Nothing, so the next
        ' CreateGlobalElementsNode builds a new ScopeNode.
        If Me.GlobalElementsNode IsNot Nothing Then
            If Me.GlobalElementsNode.Children IsNot Nothing Then
                If Me.GlobalElementsNode IsNot Nothing Then
                    Me.Children.Remove(Me.GlobalElementsNode)
                    Me.GlobalElementsNode = Nothing
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Holidays node under the global elements container, gated on Full holiday configuration
    ''' permission. It follows the same pattern as the contact classes node and likewise requires
    ''' GlobalElementsNode in the Full branch.
    ''' </summary>
    Private Sub CreateHolidaysNode()
        If API.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Holiday_Configuration) = Permission.Full Then
            ' A reused holidays node is reattached here after a container rebuild, because the
            ' cleared container no longer lists it.
            If Not Me.GlobalElementsNode.Children.Contains(Me.HolidaysNodeFormView) Then
                If Me.HolidaysNodeFormView Is Nothing Then Me.HolidaysNodeFormView = New Microsoft.ManagementConsole.ScopeNode(True)
                If Me.HolidaysNodeFormList Is Nothing Then Me.HolidaysNodeFormList = New Microsoft.ManagementConsole.FormViewDescription()
                'clear viewdescriptions collection
                Me.HolidaysNodeFormView.ViewDescriptions.Clear()
                'init node
                Me.HolidaysNodeFormView.DisplayName = Localizer.Localize("Holidays")
                Me.HolidaysNodeFormView.Tag = Me.API
                Me.HolidaysNodeFormView.ImageIndex = SnapinBitmapManager.GetSmallBitmapIndex(AdminBitmapElementType.Holidays, ElementSelectionState.Unselected)
                Me.HolidaysNodeFormView.SelectedImageIndex = SnapinBitmapManager.GetSmallBitmapIndex(AdminBitmapElementType.Holidays, ElementSelectionState.Selected)
                'add node to globalelements node
                Me.GlobalElementsNode.Children.Add(Me.HolidaysNodeFormView)
                'create view descriptions
                Me.HolidaysNodeFormList.DisplayName = Localizer.Localize("Holidays")
                Me.HolidaysNodeFormList.Tag = Me.API
                ' Selecting the holidays node opens the holidays list view class inside the
                ' standard list view control.
                Me.HolidaysNodeFormList.ViewType = GetType(HolidaysListViewSnapin)
                Me.HolidaysNodeFormList.ControlType = GetType(ListViewControl)
                Me.HolidaysNodeFormView.ViewDescriptions.Add(Me.HolidaysNodeFormList)
            Else
                Me.HolidaysNodeFormView.DisplayName = Localizer.Localize("Holidays")
                Me.HolidaysNodeFormList.DisplayName = Localizer.Localize("Holidays")
            End If
        Else
            If Me.GlobalElementsNode IsNot Nothing Then
                If Me.GlobalElementsNode.Children IsNot Nothing Then
                    ' Removal only takes place when the node is currently attached. Otherwise the
                    ' fields keep whatever instances they hold.
                    If Me.GlobalElementsNode.Children.Contains(Me.HolidaysNodeFormView) Then
                        Me.GlobalElementsNode.Children.Remove(Me.HolidaysNodeFormView)
                        Me.HolidaysNodeFormView = Nothing
                        Me.HolidaysNodeFormList = Nothing
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the qualifications sub-container when either the skill or the language qualification
    ''' permission is Full. VB Or does not short-circuit, so both permission lookups are always
    ''' evaluated. The container itself has no view description. Each of its two children is then
    ''' added or removed by its own method according to its own permission. For example, an
    ''' administrator with Full skill but not Full language permission sees the container with only
    ''' the Skills child.
    ''' </summary>
    Private Sub CreateQualificationsNode()
        If API.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Skill_Qualification) = Permission.Full _
            Or API.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Language_Qualification) = Permission.Full Then

            ' The container is built only when it is not already a child of the global elements
            ' container, which must exist at this point.
            If Not Me.GlobalElementsNode.Children.Contains(Me.QualificationScopeNode) Then
                If Me.QualificationScopeNode Is Nothing Then Me.QualificationScopeNode = New Microsoft.ManagementConsole.ScopeNode(True)
                'clear viewdescriptions collection
                Me.QualificationScopeNode.ViewDescriptions.Clear()
                'init node
                Me.QualificationScopeNode.DisplayName = Localizer.Localize("Qualifications")
                Me.QualificationScopeNode.ImageIndex = SnapinBitmapManager.GetSmallBitmapIndex(AdminBitmapElementType.Qualifications, ElementSelectionState.Unselected)
                Me.QualificationScopeNode.SelectedImageIndex = SnapinBitmapManager.GetSmallBitmapIndex(AdminBitmapElementType.Qualifications, ElementSelectionState.Selected)
                ' Tag is set on the container as on the other nodes, even though it opens no view
                ' of its own.
                Me.QualificationScopeNode.Tag = Me.API
                'add node to globalelements node
                Me.GlobalElementsNode.Children.Add(Me.QualificationScopeNode)
            Else
                ' An existing container only gets its label refreshed; its children are handled by
                ' the calls below.
                Me.QualificationScopeNode.DisplayName = Localizer.Localize("Qualifications")
            End If

            ' After either branch above the field is set, so the child methods always run here.
            ' They rely on QualificationScopeNode being non-null, because they use its Children
            ' without checks.
            If Me.QualificationScopeNode IsNot Nothing Then
                CreateLanguageQualificationsNode()
                CreateSkillQualificationsNode()
            Else
                If Me.QualificationScopeNode.Children.Contains(Me.SkillQualificationsNodeFormView) Then
                    Me.QualificationScopeNode.Children.Remove(Me.SkillQualificationsNodeFormView)
                    Me.SkillQualificationsNodeFormView = Nothing
                    Me.SkillQualificationsNodeFormList = Nothing
                End If
            End If
        Else
            ' With neither permission at Full, both children are detached first and their fields
            ' cleared, then the container is removed from the global elements container.
            If Me.QualificationScopeNode IsNot Nothing Then
                If Me.QualificationScopeNode.Children.Contains(Me.LanguageQualificationsNodeFormView) Then
                    Me.QualificationScopeNode.Children.Remove(Me.LanguageQualificationsNodeFormView)
                    Me.LanguageQualificationsNodeFormView = Nothing
                    Me.LanguageQualificationsNodeFormList = Nothing
                End If
                If Me.QualificationScopeNode.Children.Contains(Me.SkillQualificationsNodeFormView) Then
                    Me.QualificationScopeNode.Children.Remove(Me.SkillQualificationsNodeFormView)
                    Me.SkillQualificationsNodeFormView = Nothing
                    Me.SkillQualificationsNodeFormList = Nothing
                End If

                If Me.GlobalElementsNode IsNot Nothing Then
                    If Me.GlobalElementsNode.Children IsNot Nothing Then
                        If Me.GlobalElementsNode IsNot Nothing Then
                            ' The container field is set to Nothing only when the node was
                            ' actually attached; otherwise the instance is kept for reuse.
                            If Me.GlobalElementsNode.Children.Contains(Me.QualificationScopeNode) Then
                                Me.GlobalElementsNode.Children.Remove(Me.QualificationScopeNode)
                                Me.QualificationScopeNode = Nothing
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Skill qualifications child under the qualifications container, gated on Full skill
    ''' qualification permission. Neither branch guards QualificationScopeNode, so callers must make
    ''' sure it exists, as CreateQualificationsNode does before calling.
    ''' </summary>
    Private Sub CreateSkillQualificationsNode()
        If API.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Skill_Qualification) = Permission.Full Then
            ' The build branch runs only when the node is not yet a child; the instances are
            ' reused as in the other nodes.
            If Not Me.QualificationScopeNode.Children.Contains(Me.SkillQualificationsNodeFormView) Then
                If Me.SkillQualificationsNodeFormView Is Nothing Then Me.SkillQualificationsNodeFormView = New Microsoft.ManagementConsole.ScopeNode(True)
                If Me.SkillQualificationsNodeFormList Is Nothing Then Me.SkillQualificationsNodeFormList = New Microsoft.ManagementConsole.FormViewDescription()
                'clear viewdescriptions collection
                Me.SkillQualificationsNodeFormView.ViewDescriptions.Clear()
                'init node
                Me.SkillQualificationsNodeFormView.DisplayName = Localizer.Localize("Skills")
                Me.SkillQualificationsNodeFormView.Tag = Me.API
                Me.SkillQualificationsNodeFormView.ImageIndex = SnapinBitmapManager.GetSmallBitmapIndex(AdminBitmapElementType.SkillQualifications, ElementSelectionState.Unselected)
                Me.SkillQualificationsNodeFormView.SelectedImageIndex = SnapinBitmapManager.GetSmallBitmapIndex(AdminBitmapElementType.SkillQualifications, ElementSelectionState.Selected)
                'add node to qualifications node
                Me.QualificationScopeNode.Children.Add(Me.SkillQualificationsNodeFormView)
                'create view descriptions
                Me.SkillQualificationsNodeFormList.DisplayName = Localizer.Localize("Skills")
                Me.SkillQualificationsNodeFormList.Tag = Me.API
                Me.SkillQualificationsNodeFormList.ViewType = GetType(SkillQualificationsListViewSnapin)
                Me.SkillQualificationsNodeFormList.ControlType = GetType(ListViewControl)
                Me.SkillQualificationsNodeFormView.ViewDescriptions.Add(Me.SkillQualificationsNodeFormList)
            Else
                ' Repeat calls with the permission unchanged only re-read the Skills label for the
                ' node and its view.
                Me.SkillQualificationsNodeFormView.DisplayName = Localizer.Localize("Skills")
                Me.SkillQualificationsNodeFormList.DisplayName = Localizer.Localize("Skills")
            End If
        Else
            ' Losing the permission detaches the node and clears its field pair, so that a later
            ' grant rebuilds it.
            If Me.QualificationScopeNode.Children.Contains(Me.SkillQualificationsNodeFormView) Then
                Me.QualificationScopeNode.Children.Remove(Me.SkillQualificationsNodeFormView)
                Me.SkillQualificationsNodeFormView = Nothing
                Me.SkillQualificationsNodeFormList = Nothing
            End If
        End If

    End Sub
    ''' <summary>
    ''' Language qualifications child, gated on Full language qualification permission. It mirrors
    ''' the skill qualifications method, including the requirement that QualificationScopeNode is
    ''' already set.
    ''' </summary>
    Private Sub CreateLanguageQualificationsNode()
        If API.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Language_Qualification) = Permission.Full Then
            If Not Me.QualificationScopeNode.Children.Contains(Me.LanguageQualificationsNodeFormView) Then
                If Me.LanguageQualificationsNodeFormView Is Nothing Then Me.LanguageQualificationsNodeFormView = New Microsoft.ManagementConsole.ScopeNode(True)
                If Me.LanguageQualificationsNodeFormList Is Nothing Then Me.LanguageQualificationsNodeFormList = New Microsoft.ManagementConsole.FormViewDescription()
                'clear viewdescriptions collection
                Me.LanguageQualificationsNodeFormView.ViewDescriptions.Clear()
                'init node
                Me.LanguageQualificationsNodeFormView.DisplayName = Localizer.Localize("Languages")
                Me.LanguageQualificationsNodeFormView.Tag = Me.API
                Me.LanguageQualificationsNodeFormView.ImageIndex = SnapinBitmapManager.GetSmallBitmapIndex(AdminBitmapElementType.LanguageQualifications, ElementSelectionState.Unselected)
                Me.LanguageQualificationsNodeFormView.SelectedImageIndex = SnapinBitmapManager.GetSmallBitmapIndex(AdminBitmapElementType.LanguageQualifications, ElementSelectionState.Selected)
                'add node to qualifications node
                Me.QualificationScopeNode.Children.Add(Me.LanguageQualificationsNodeFormView)
                'create view descriptions
                Me.LanguageQualificationsNodeFormList.DisplayName = Localizer.Localize("Languages")
                Me.LanguageQualificationsNodeFormList.Tag = Me.API
                ' Selecting this node opens the language qualifications list view class.
                Me.LanguageQualificationsNodeFormList.ViewType = GetType(LanguageQualificationsListViewSnapin)
                Me.LanguageQualificationsNodeFormList.ControlType = GetType(ListViewControl)
                Me.LanguageQualificationsNodeFormView.ViewDescriptions.Add(Me.LanguageQualificationsNodeFormList)
            Else
                Me.LanguageQualificationsNodeFormView.DisplayName = Localizer.Localize("Languages")
                Me.LanguageQualificationsNodeFormList.DisplayName = Localizer.Localize("Languages")
            End If
        Else
            ' The node is removed only if it is present; otherwise its fields are left as they
            ' are.
            If Me.QualificationScopeNode.Children.Contains(Me.LanguageQualificationsNodeFormView) Then
                Me.QualificationScopeNode.Children.Remove(Me.LanguageQualificationsNodeFormView)
                Me.LanguageQualificationsNodeFormView = Nothing
                Me.LanguageQualificationsNodeFormList = Nothing
            End If
        End If

    End Sub

    ''' <summary>
    ''' Skill groups node under the groups container, gated on Full skill group configuration
    ''' permission. In the Full branch GroupsNode must already exist, so CreateGroupsNode has to run
    ''' first; the removal branch tolerates a missing container.
    ''' </summary>
    Private Sub CreateSkillGroupsNode()
        If API.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Skill_GroupConfiguration) = Permission.Full Then
            ' The node is built or reattached only when absent; an attached node only gets its
            ' names refreshed.
            If Not Me.GroupsNode.Children.Contains(Me.SkillGroupsNodeFormView) Then
                If Me.SkillGroupsNodeFormView Is Nothing Then Me.SkillGroupsNodeFormView = New Microsoft.ManagementConsole.ScopeNode(True)
                If Me.SkillGroupsNodeFormList Is Nothing Then Me.SkillGroupsNodeFormList = New Microsoft.ManagementConsole.FormViewDescription()
                'clear viewdescriptions collection
                Me.SkillGroupsNodeFormView.ViewDescriptions.Clear()
                'init node
                Me.SkillGroupsNodeFormView.DisplayName = Localizer.Localize("SkillGroups")
                Me.SkillGroupsNodeFormView.Tag = Me.API
                Me.SkillGroupsNodeFormView.ImageIndex = SnapinBitmapManager.GetSmallBitmapIndex(AdminBitmapElementType.SkillGroups, ElementSelectionState.Unselected)
                Me.SkillGroupsNodeFormView.SelectedImageIndex = SnapinBitmapManager.GetSmallBitmapIndex(AdminBitmapElementType.SkillGroups, ElementSelectionState.Selected)
                'add node to groups node
                Me.GroupsNode.Children.Add(Me.SkillGroupsNodeFormView)
                'create view descriptions
                Me.SkillGroupsNodeFormList.DisplayName = Localizer.Localize("SkillGroups")
                Me.SkillGroupsNodeFormList.Tag = Me.API
                ' The skill groups list view class is what MMC opens when this node is selected.
                Me.SkillGroupsNodeFormList.ViewType = GetType(SkillGroupsListViewSnapin)
                Me.SkillGroupsNodeFormList.ControlType = GetType(ListViewControl)
                Me.SkillGroupsNodeFormView.ViewDescriptions.Add(Me.SkillGroupsNodeFormList)
            Else
                Me.SkillGroupsNodeFormView.DisplayName = Localizer.Localize("SkillGroups")
                Me.SkillGroupsNodeFormList.DisplayName = Localizer.Localize("SkillGroups")
            End If
        Else
            ' Only this branch checks GroupsNode for Nothing, so a lower permission is handled
            ' quietly even when no groups container exists.
            If Me.GroupsNode IsNot Nothing Then
                If Me.GroupsNode.Children.Contains(Me.SkillGroupsNodeFormView) Then
                    Me.GroupsNode.Children.Remove(Me.SkillGroupsNodeFormView)
                    Me.SkillGroupsNodeFormView = Nothing
                    Me.SkillGroupsNodeFormList = Nothing
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Ensures the groups container sits under the root, with no permission check. Unlike the
    ''' global elements container it sets Tag to the API and does not clear its Children. A reused
    ''' container therefore keeps whatever children are still attached to it.
    ''' </summary>
    Private Sub CreateGroupsNode()
        If Not Me.Children.Contains(Me.GroupsNode) Then
            'create nodes
            If Me.GroupsNode Is Nothing Then Me.GroupsNode = New Microsoft.ManagementConsole.ScopeNode(True)
            'clear viewdescriptions collection
            Me.GroupsNode.ViewDescriptions.Clear()
            'init node
            Me.GroupsNode.DisplayName = Localizer.Localize("GroupDefinitions")
            Me.GroupsNode.Tag = Me.API
            Me.GroupsNode.ImageIndex = SnapinBitmapManager.GetSmallBitmapIndex(AdminBitmapElementType.Groups, ElementSelectionState.Unselected)
            Me.GroupsNode.SelectedImageIndex = SnapinBitmapManager.GetSmallBitmapIndex(AdminBitmapElementType.Groups, ElementSelectionState.Unselected)
            'add node
            Me.Children.Add(Me.GroupsNode)
        Else
            ' When the container is already attached, only its localized label is refreshed.
            Me.GroupsNode.DisplayName = Localizer.Localize("GroupDefinitions")
        End If
    End Sub
End Class
