' Edits one administrator record: a local name and password or a domain account, description,
' language, root and login flags, basic permissions, and the pairing of skills with administrator
' profiles. The constructor fixes local or Active Directory mode and fills the language list;
' Shown loads the public Administrator field (or defaults when it is Nothing), applies the
' logged-in administrator's rights, fills the skill list and asks AdminAPI for skill/profile
' relations, whose arrival event moves the related skills into the selected list. Save asks for
' confirmation, then SaveAdmin sends relations and record through AdminAPI; Cancel sets a flag
' that FormClosing reads. Most UI steps use a wrapper that queues an underscore method through
' BeginInvokeIfRequired and logs errors to AdminTrace.
Imports wellevex
Imports wellevex.Localization
Imports OEMSettings.ProjectSpecifics
Imports CCAdministrationShared
Imports CCAdministrationShared.SharedFunctions
Imports VellaTo
Imports OSVersionLib

Public Class AdministratorForm
    Inherits DevExpress.XtraEditors.XtraForm


    ''' <summary>
    ''' Record being edited, set by the caller before the form is shown; Nothing means a new
    ''' administrator, which makes Shown load defaults and SaveAdmin create the object. FormClosed
    ''' sets it back to Nothing.
    ''' </summary>
    Public Administrator As VellaTo.GeneralDefinitions.Struct_Administrator = Nothing
    Dim IM As New IconManager.IconManager
    ''' <summary>
    ''' Declared WithEvents so OnSkillProfileRelations is wired to it; assigning Nothing in
    ''' FormClosed detaches that handler.
    ''' </summary>
    Private WithEvents AdminAPI As AdminAPI
#Region "Variables"
    ''' <summary>
    ''' Holds only the context menu item created last; each item is wired to OnProfileMenuClick
    ''' directly when it is built.
    ''' </summary>
    Private WithEvents MenuItem As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' True after the Cancel button; it makes CheckPWD pass so a password mismatch cannot block
    ''' closing. BTNSave_Click resets it.
    ''' </summary>
    Private CancelClicked As Boolean = False
    Private FromActiveDirectory As Boolean
    ''' <summary>
    ''' Domain user picker; when it holds a selected user, SaveAdmin takes user and domain from it
    ''' rather than from the name box.
    ''' </summary>
    Private AD As ADInformation.UserSelector = New ADInformation.UserSelector
#End Region
#Region "Update Eventhandling"
    ''' <summary>
    ''' Raised after Request_SkillProfileRelations in Shown; UpdateManagerProfiles marshals to the
    ''' UI thread itself, so this handler does no marshaling.
    ''' </summary>
    Private Sub OnSkillProfileRelations(ByVal sender As Object, ByVal e As wellevex.ProfileRelationEventArgs) Handles AdminAPI.SkillProfileRelationsReceived
        UpdateManagerProfiles()
    End Sub
#End Region
#Region "Manager Form, Initialize, Closing etc."
    ''' <summary>
    ''' The outer Try logs failures while scheduling the work, the inner one failures inside _SetUI;
    ''' the other wrappers follow the same pattern.
    ''' </summary>
    Private Sub SetUI()
        Try
            Me.BeginInvokeIfRequired(
            Sub()
                Try
                    Me._SetUI()
                Catch ex As Exception
                    AdminTrace.Error(ex)
                End Try
            End Sub)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Both password labels use the same localized key; the second box is only a repeat entry that
    ''' CheckPWD compares.
    ''' </summary>
    Private Sub _SetUI()
        Try
            Me.CultureLBL.Text = Localizer.Localize("Language")
            BTNCancel.Text = Localizer.Localize(Me.BTNCancel)
            BTNSave.Text = Localizer.Localize(Me.BTNSave)
            Me.DragDrop_ManagerSkills.SelectedElementsHeader.Text = Localizer.Localize("MySkills")
            Me.DragDrop_ManagerSkills.AvailableElementsHeader.Text = Localizer.Localize("AllSkills")
            Me.IsRootAdministrator.Text = Localizer.Localize("RootAdmin")
            Me.IsLoginAllowed.Text = Localizer.Localize("ManagerLoginAllowed")
            Rights.Text = Localizer.Localize("Permissions")
            BasicData.Text = Localizer.Localize("General")
            Me.NameLabel.Text = Localizer.Localize("LogonUserName")
            Me.Password1Label.Text = Localizer.Localize("LogonPassword")
            Me.Password2Label.Text = Localizer.Localize("LogonPassword")
            Me.DescriptionLabel.Text = Localizer.Localize("Description")
            Me.SkillTab.Text = Localizer.Localize("Skills")
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    Private Sub CultureFinder()
        Try
            Me.BeginInvokeIfRequired(
            Sub()
                Try
                    Me._CultureFinder()
                Catch ex As Exception
                    AdminTrace.Error(ex)
                End Try
            End Sub)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The list is cleared first so a repeated call adds nothing twice. Each culture name is
    ''' converted in its own Try, so one invalid entry is logged and skipped without stopping the
    ''' rest, and the invariant culture is never offered.
    ''' </summary>
    Private Sub _CultureFinder()
        Try
            CultureCB.Properties.Items.Clear()
            For Each Culture As String In OEMSettings.ProjectSpecifics.ProjectConstants.SupportedLanguages
                Try
                    Dim C_Item As New VellaTo.CultureInfoItem(Culture)
                    If Not C_Item.IsInvariant = True Then CultureCB.Properties.Items.Add(C_Item)
                Catch ex As Exception
                    AdminTrace.Error(Culture, " not a valid culture", ex)
                End Try
            Next
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Dropping AdminAPI here detaches the relations event, so relations arriving after the form
    ''' closes no longer reach it.
    ''' </summary>
    Private Sub clsManagerForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            AdminAPI = Nothing
            Administrator = Nothing
            MenuItem = Nothing
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Any close, including the X button and the Close after saving, is cancelled while the two
    ''' password boxes differ. With the Cancel flag set, e.Cancel is forced to False; otherwise a
    ''' passing check leaves e.Cancel unchanged. Example: boxes "a" and "b", user clicks X, so the
    ''' form stays open.
    ''' </summary>
    Private Sub clsManagerForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If CheckPWD() Then
                If CancelClicked Then
                    e.Cancel = False
                End If
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Ordinal, case-sensitive comparison of the two boxes; two empty boxes pass. An exception is
    ''' logged and counts as a mismatch.
    ''' </summary>
    Private Function CheckPWD() As Boolean
        Try
            If CancelClicked Then Return True
            Return Me.Password1Value.Text = Me.Password2Value.Text
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Does nothing to the record when the passwords differ; it shows a message and empties both
    ''' boxes. Otherwise it sends the relations first and then the record. Exceptions are logged and
    ''' rethrown, so BTNSave_Click skips its Close.
    ''' </summary>
    Private Sub SaveAdmin()
        Try
            If CheckPWD() Then
                If Administrator Is Nothing Then Administrator = New VellaTo.GeneralDefinitions.Struct_Administrator()
                With Administrator

                    Dim List As New System.Collections.Generic.List(Of VellaTo.GeneralDefinitions.Struct_AdministratorProfileRelation)
                    ' Every entry of the selected list becomes one relation; entries are cast to
                    ' AdminProfile_ListItem, so the list must hold only that type.
                    For Each AdminProfileRelation As myCCControls.AdminProfile_ListItem In Me.DragDrop_ManagerSkills.SelectedElements.Items
                        Dim Item As New VellaTo.GeneralDefinitions.Struct_AdministratorProfileRelation()
                        With Item
                            .ID = AdminProfileRelation.ID
                            .SkillID = AdminProfileRelation.Skill.ID
                            .SkillProfileID = AdminProfileRelation.Profile.ID
                            .AdminID = Administrator.ID
                        End With
                        List.Add(Item)
                    Next
                    ' This call comes before the field assignments below, so at this point the
                    ' Administrator object still carries the values it was loaded with.
                    AdminAPI.Request_Admin_Save_AdminProfileRelations(List, Administrator)

                    ' With no language selected, the stored culture stays as it was.
                    If Me.CultureCB.SelectedItem IsNot Nothing Then .Culture = CType(Me.CultureCB.SelectedItem, VellaTo.CultureInfoItem).Name
                    .Description = Me.DescriptionValue.Text
                    If FromActiveDirectory Then
                        If String.IsNullOrEmpty(Me.AD.SelectedUser) Then
                            .Name = Me.NameValue.Text.Split("\"c)(1)
                            .Domain = Me.NameValue.Text.Split("\"c)(0)
                        Else
                            .Name = Me.AD.SelectedUser
                            .Domain = Me.AD.SelectedDomain
                        End If

                        .IsActiveDirectoryUser = True
                    Else
                        .Name = Me.NameValue.Text
                        .Domain = String.Empty
                        .IsActiveDirectoryUser = False
                    End If
                    ' In Active Directory mode the boxes are hidden but still hold the password
                    ' loaded in Shown, so that value is written back unchanged.
                    .Password = Me.Password1Value.Text
                    .IsRootAdmin = Me.IsRootAdministrator.Checked
                    .IsLoginAllowed = Me.IsLoginAllowed.Checked
                    .BasicPermissions = Me.GeneralPermissions1.PermissionSet
                    AdminAPI.RequestSaveAdministrator(Administrator)
                End With
            Else
                ' The mismatch message is shown on the UI thread; clearing both boxes afterwards
                ' makes the user type the password twice again.
                Me.BeginInvokeIfRequired(
                    Sub()
                        Try
                            Dim sf As New InfoForm(AdminAPI, 300)
                            sf.Text = Localizer.Localize("LogonPassword")
                            sf.InfoText.Text = Localizer.Localize("CheckPass")
                            SharedFunctions.ShowDialog(sf)
                            Me.Password2Value.Text = ""
                            Me.Password1Value.Text = ""
                        Catch ex As Exception
                            AdminTrace.Error(ex)
                        End Try
                    End Sub)
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Loads the record into the controls, then applies rights, fills the available skills and
    ''' rebuilds the profile context menu. Each step is queued through its wrapper.
    ''' </summary>
    Private Sub clsManagerForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try

            Me.SetUI()

            If Not Administrator Is Nothing Then

                Me.Text = Localizer.Localize("Manager") & ": " & Administrator.Name
                If FromActiveDirectory Then
                    Me.NameValue.Text = Administrator.Domain & "\" & Administrator.Name
                Else
                    Me.NameValue.Text = Administrator.Name
                End If
                Me.DescriptionValue.Text = Administrator.Description
                ' Both boxes get the same stored value so CheckPWD passes until the user edits one
                ' of them.
                Me.Password1Value.Text = Administrator.Password
                Me.Password2Value.Text = Administrator.Password
                Me.IsRootAdministrator.Checked = Administrator.IsRootAdmin
                Me.IsLoginAllowed.Checked = Administrator.IsLoginAllowed
                ' A language is matched by the part of the stored culture before the first hyphen:
                ' "de-DE" gives "de", which selects an item named exactly "de". No item is
                ' selected when none matches.
                For Each CCItem As VellaTo.CultureInfoItem In CType(CultureCB.Properties.Items, System.Collections.IEnumerable)
                    If CCItem.Name = Administrator.Culture.Split("-"c)(0) Then
                        CultureCB.SelectedItem = CCItem
                        Exit For
                    End If
                Next
                With Administrator
                    Me.GeneralPermissions1.PermissionSet = .BasicPermissions
                End With

                ' Relations are requested by administrator name; they arrive through
                ' SkillProfileRelationsReceived and are filtered by ID in UpdateManagerProfiles.
                Me.AdminAPI.Request_SkillProfileRelations(Administrator.Name)
            Else
                ' A new record gets localized placeholder text, empty passwords and cleared flags.
                Me.NameValue.Text = Localizer.Localize("Manager")
                Me.DescriptionValue.Text = Localizer.Localize("Manager")
                Me.Password1Value.Text = ""
                Me.Password2Value.Text = ""
                Me.IsRootAdministrator.Checked = False
                Me.IsLoginAllowed.Checked = False
                ' Controls on the skill tab and their direct children are disabled; deeper nested
                ' controls are not touched.
                For Each ctrl As Control In Me.SkillTab.Controls
                    ctrl.Enabled = False
                    For Each KTRL As Control In ctrl.Controls
                        KTRL.Enabled = False
                    Next
                Next
            End If
            Me.ApplyProfile()
            Me.UpdateSkills()
            Me.UpdateProfileContext()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
        ' Kept in its own Try so focusing the name box is still attempted when loading failed.
        Try
            Me.NameValue.Focus()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    Private Sub ApplyProfile()
        Try
            Me.BeginInvokeIfRequired(
            Sub()
                Try
                    Me._ApplyProfile()
                Catch ex As Exception
                    AdminTrace.Error(ex)
                End Try
            End Sub)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    Private Sub _ApplyProfile()
        Try
            ' If the logged-in administrator has full rights for this element, the form is left
            ' as created; otherwise every control takes that permission.
            If Me.AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.General_PermissionElement.Admin_Configuration).Permission <> VellaTo.Permissions.Base.Permission.Full Then
                CTRHelpers.SetControlState(Me, Me.AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.General_PermissionElement.Admin_Configuration).Permission)
            End If
            ' When the logged-in administrator edits their own record, passwords, language, Save
            ' and Cancel are hidden (None).
            If Me.AdminAPI.LoggedinAdministrator.ID = Me.Administrator.ID Then
                'The logged In manager is configuring his own access profile
                'Disable AdministratorPermisions
                CTRHelpers.SetControlState(Me.Password1Value, VellaTo.Permissions.Base.Permission.None)
                CTRHelpers.SetControlState(Me.Password1Label, VellaTo.Permissions.Base.Permission.None)
                CTRHelpers.SetControlState(Me.Password2Label, VellaTo.Permissions.Base.Permission.None)
                CTRHelpers.SetControlState(Me.Password2Value, VellaTo.Permissions.Base.Permission.None)
                CTRHelpers.SetControlState(Me.BTNSave, VellaTo.Permissions.Base.Permission.None)
                CTRHelpers.SetControlState(Me.BTNCancel, VellaTo.Permissions.Base.Permission.None)
                CTRHelpers.SetControlState(Me.CultureLBL, VellaTo.Permissions.Base.Permission.None)
                CTRHelpers.SetControlState(Me.CultureCB, VellaTo.Permissions.Base.Permission.None)
            ElseIf Me.AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.General_PermissionElement.Admin_Configuration).Permission = VellaTo.Permissions.Base.Permission.Full Then
                ' Only full rights offer Save on another administrator's record.
                CTRHelpers.SetControlState(Me.BTNSave, VellaTo.Permissions.Base.Permission.Full)
                CTRHelpers.SetControlState(Me.BTNCancel, VellaTo.Permissions.Base.Permission.Full)
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the selected list from AdminAPI.AdministratorProfileRelations, using only relations
    ''' whose AdminID matches the edited record. For each relation the profile is looked up by
    ''' SkillProfileID and the skill in the filtered skill list; the skill is then moved out of the
    ''' available list. It ends by rebuilding the context menu.
    ''' </summary>
    Private Sub UpdateManagerProfiles()
        Me.BeginInvokeIfRequired(
        Sub()
            Try
                Me.DragDrop_ManagerSkills.SelectedElements.Items.Clear()
                If (Not Me.AdminAPI Is Nothing AndAlso Not Me.AdminAPI.AdministratorProfileRelations Is Nothing) Then
                    If (Me.AdminAPI.AdministratorProfileRelations.Count <> 0) Then
                        For Each AdminProfileRelation As VellaTo.GeneralDefinitions.Struct_AdministratorProfileRelation In Me.AdminAPI.AdministratorProfileRelations
                            If AdminProfileRelation.AdminID <> Me.Administrator.ID Then Continue For
                            Dim N_P_Item As New myCCControls.AdminProfile_ListItem
                            Dim DefaultProfile As VellaTo.GeneralDefinitions.Struct_AdministratorProfile = Nothing
                            For Each Profile As VellaTo.GeneralDefinitions.Struct_AdministratorProfile In Me.AdminAPI.AdministratorProfiles
                                ' The first profile enumerated is kept as a fallback in case no
                                ' profile matches the relation's SkillProfileID.
                                If (DefaultProfile Is Nothing) Then DefaultProfile = Profile
                                If Profile.ID = AdminProfileRelation.SkillProfileID Then
                                    N_P_Item.Profile = Profile
                                    N_P_Item.ID = AdminProfileRelation.ID
                                    Exit For
                                End If
                            Next
                            ' With the fallback the entry gets a profile but no ID, because ID is
                            ' copied only on an exact profile match.
                            If (N_P_Item.Profile Is Nothing) Then N_P_Item.Profile = DefaultProfile
                            For Each Skill As VellaTo.GeneralDefinitions.Struct_Skill In AdminAPI.GetFilteredSkills(False, False).Values
                                If Skill.ID = AdminProfileRelation.SkillID Then
                                    N_P_Item.Skill = Skill
                                    Exit For
                                End If
                            Next
                            Dim SkillsToDelete As New System.Collections.Generic.List(Of myCCControls.AdminProfile_ListItem)
                            ' A relation whose skill is not in the filtered skill list is not
                            ' shown, and so is not part of what SaveAdmin sends.
                            If (N_P_Item.Skill Is Nothing Or N_P_Item.Profile Is Nothing) Then Continue For
                            ' Matching entries are collected first and removed afterwards because
                            ' a list cannot be changed while it is being enumerated; this keeps
                            ' one skill from appearing in both lists.
                            For Each Profile_ListItem As myCCControls.AdminProfile_ListItem In Me.DragDrop_ManagerSkills.AvailableElements.Items
                                If Profile_ListItem.Skill.ID = AdminProfileRelation.SkillID Then
                                    SkillsToDelete.Add(Profile_ListItem)
                                End If
                            Next
                            For Each P_ListItem As myCCControls.AdminProfile_ListItem In SkillsToDelete
                                Me.DragDrop_ManagerSkills.AvailableElements.Items.Remove(P_ListItem)
                            Next
                            ' Several relations for the same skill produce a single entry; only
                            ' the first one processed is added.
                            Dim Found As Boolean = False
                            For Each P_ListItem As myCCControls.AdminProfile_ListItem In Me.DragDrop_ManagerSkills.SelectedElements.Items
                                If P_ListItem.Skill.ID = AdminProfileRelation.SkillID Then
                                    Found = True
                                End If
                            Next
                            If Not Found Then
                                Me.DragDrop_ManagerSkills.SelectedElements.Items.Add(N_P_Item)
                            End If
                        Next
                    End If
                End If
                UpdateProfileContext()
            Catch ex As Exception
                AdminTrace.Error(ex)
            End Try
        End Sub)
    End Sub
    Private Sub UpdateSkills()
        Try
            Me.BeginInvokeIfRequired(
             Sub()
                 Try
                     Me._UpdateSkills()
                 Catch ex As Exception
                     AdminTrace.Error(ex)
                 End Try
             End Sub)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The available list is rebuilt with one entry per skill, each with no profile or ID; the next
    ''' drag or menu step assigns a profile.
    ''' </summary>
    Private Sub _UpdateSkills()
        Try
            Me.DragDrop_ManagerSkills.AvailableElements.Items.Clear()
            If (Not AdminAPI.GetFilteredSkills(False, False) Is Nothing) Then
                For Each Skill As VellaTo.GeneralDefinitions.Struct_Skill In AdminAPI.GetFilteredSkills(False, False).Values
                    Dim NewProfileListItem As New myCCControls.AdminProfile_ListItem
                    NewProfileListItem.Skill = Skill
                    Me.DragDrop_ManagerSkills.AvailableElements.Items.Add((NewProfileListItem))
                Next
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' A root administrator always has login allowed: checking it sets and locks the login box.
    ''' Unchecking only unlocks the box and leaves it checked.
    ''' </summary>
    Private Sub IsRootAdministrator_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles IsRootAdministrator.CheckedChanged
        Try
            If Me.IsRootAdministrator.Checked Then
                Me.IsLoginAllowed.Checked = True
                Me.IsLoginAllowed.Enabled = False
            Else
                Me.IsLoginAllowed.Enabled = True
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Applies the profile carried in the clicked item's Tag to the entry selected in the selected
    ''' list and updates the in-memory relations. A Tag of Nothing removes that relation instead.
    ''' The list is then rebuilt from the relations.
    ''' </summary>
    Private Sub OnProfileMenuClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim MenuItem As System.Windows.Forms.MenuItem
            MenuItem = CType(sender, System.Windows.Forms.MenuItem)
            Dim SelectedProfile As VellaTo.GeneralDefinitions.Struct_AdministratorProfile = CType(MenuItem.Tag, VellaTo.GeneralDefinitions.Struct_AdministratorProfile)
            Dim Item As myCCControls.AdminProfile_ListItem = CType(Me.DragDrop_ManagerSkills.SelectedElements.SelectedItem, myCCControls.AdminProfile_ListItem)
            If Not SelectedProfile Is Nothing Then
                Item.Profile = SelectedProfile
                Dim NewAdminProfile As New VellaTo.GeneralDefinitions.Struct_AdministratorProfileRelation
                With NewAdminProfile
                    .AdminID = Me.Administrator.ID
                    If Item.ID <> 0 Then
                        .ID = Item.ID
                    Else
                        ' Entries with no ID get a negative ID so they do not collide with stored
                        ' IDs. Example: with 3 relations present the new one gets ID -4.
                        .ID = -(Me.AdminAPI.AdministratorProfileRelations.Count + 1)
                    End If
                    .SkillID = Item.Skill.ID
                    .SkillProfileID = Item.Profile.ID
                End With
                ' Relations are keyed by the ID as text, so an existing ID is updated in place and
                ' a new one is added.
                If Me.AdminAPI.AdministratorProfileRelations.ContainsKey(NewAdminProfile.ID.ToString) Then
                    Me.AdminAPI.AdministratorProfileRelations.Update(NewAdminProfile)
                Else
                    Me.AdminAPI.AdministratorProfileRelations.Add(NewAdminProfile)
                End If
            Else
                Me.AdminAPI.AdministratorProfileRelations.Remove(Item.ID.ToString)
            End If
            If Not Me.AdminAPI.AdministratorProfileRelations Is Nothing Then
                Me.BeginInvokeIfRequired(
                     Sub()
                         Try
                             Me.UpdateManagerProfiles()
                         Catch ex As Exception
                             AdminTrace.Error(ex)
                         End Try
                     End Sub)
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub UpdateProfileContext()
        Try
            Me.BeginInvokeIfRequired(
                Sub()
                    Try
                        Me._UpdateProfileContext()
                    Catch ex As Exception
                        AdminTrace.Error(ex)
                    End Try
                End Sub)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' One context menu item per administrator profile, with the profile in its Tag for
    ''' OnProfileMenuClick to read. The old items are cleared first so profiles are not listed
    ''' twice.
    ''' </summary>
    Private Sub _UpdateProfileContext()
        Try
            If Not Me.DragDrop_ManagerSkills.SelectedElements.ContextMenu.MenuItems Is Nothing Then Me.DragDrop_ManagerSkills.SelectedElements.ContextMenu.MenuItems.Clear()
            If Not Me.DragDrop_ManagerSkills.SelectedElements.Items Is Nothing Then
                If Not Me.AdminAPI.AdministratorProfiles Is Nothing Then
                    For Each Profile As VellaTo.GeneralDefinitions.Struct_AdministratorProfile In Me.AdminAPI.AdministratorProfiles
                        Try
                            ' Each pass overwrites the MenuItem field; earlier items live on only
                            ' in the menu's collection.
                            Me.MenuItem = New MenuItem(Profile.Name, New EventHandler(AddressOf OnProfileMenuClick))
                            Me.MenuItem.Tag = Profile
                            Me.DragDrop_ManagerSkills.SelectedElements.ContextMenu.MenuItems.Add(Me.MenuItem)
                        Catch ex As Exception
                            AdminTrace.Error(ex)
                        End Try
                    Next
                End If
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

#End Region
#Region "Ctor"
    ''' <summary>
    ''' AdminAPI and the mode are stored before InitializeComponent. The context menu can only be
    ''' attached once the designer has created the list control.
    ''' </summary>
    Sub New(ByVal AdminAPI As AdminAPI, ByVal FromActiveDirectory As Boolean)
        MyBase.New()
        Try
            Me.AdminAPI = AdminAPI
            Me.FromActiveDirectory = FromActiveDirectory
            'This call is required by the Windows Form Designer.
            InitializeComponent()

            'Add any initialization after the InitializeComponent() call.
            Me.DragDrop_ManagerSkills.SelectedElements.ContextMenu = New ContextMenu

            Me.CultureFinder()
            ' Active Directory mode locks the name box so it is set through the picker button, and
            ' hides both password rows; local mode does the reverse.
            If FromActiveDirectory Then
                Me.NameValue.Enabled = False
                Me.ADUserSelectBTN.Visible = True
                Me.ADUserSelectBTN.Image = IM.GetImage(VellaTo.ControlTypes.ActiveDirectory, IconManager.ControlState.GREEN, IconManager.IconSize.Small)
                Me.ADUserSelectBTN.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleCenter
                Me.Password1Label.Visible = False
                Me.Password1Value.Visible = False
                Me.Password2Label.Visible = False
                Me.Password2Value.Visible = False
            Else
                Me.NameValue.Enabled = True
                Me.ADUserSelectBTN.Visible = False
                Me.Password1Label.Visible = True
                Me.Password1Value.Visible = True
                Me.Password2Label.Visible = True
                Me.Password2Value.Visible = True
            End If

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Nothing is saved or closed unless the confirmation dialog returns OK. The dialog text names
    ''' the record for an existing administrator and has a generic text for a new one.
    ''' </summary>
    Private Sub BTNSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNSave.Click
        Try
            Dim sf As New SaveForm(AdminAPI)
            If Me.Administrator Is Nothing Then
                sf.InfoText.Text = Localizer.Localize("ManagerAdd") & Environment.NewLine
            Else

                sf.InfoText.Text = Localizer.Localize("ManagerSave") & Environment.NewLine & Administrator.Name
            End If
            sf.Text = wellevex.Localization.Localizer.Localize("ManagerSave")
            Dim Result As DialogResult = SharedFunctions.ShowDialog(sf)
            If Result = Windows.Forms.DialogResult.OK Then
                Me.SaveAdmin()
                Me.Close()
            End If
            ' Reset so a later X-button close is again checked against the passwords.
            CancelClicked = False
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The flag is set before Close because FormClosing reads it to let the form close whatever the
    ''' passwords are.
    ''' </summary>
    Private Sub BTNCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        Try
            CancelClicked = True
            Me.Close()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' A language change is applied at once to the logged-in administrator only when that is the
    ''' record being edited. Selecting the item in Shown also raises this event.
    ''' </summary>
    Private Sub CultureCB_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CultureCB.SelectedIndexChanged
        Try
            If Not Me.Administrator Is Nothing AndAlso Me.Administrator.ID = Me.AdminAPI.LoggedinAdministrator.ID Then
                Me.AdminAPI.LoggedinAdministrator.Culture = CType(CultureCB.SelectedItem, VellaTo.CultureInfoItem).Name.ToString
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' F1 starts the help location AdminAPI reports through Process.Start, so the system shell
    ''' opens it.
    ''' </summary>
    Private Sub Help_Requested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        Try
            System.Diagnostics.Process.Start(Me.AdminAPI.GetHelpLocation)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    Private Sub ADUserSelectBTN_Click(sender As Object, e As EventArgs) Handles ADUserSelectBTN.Click
        Dim ADForm As System.Windows.Forms.DialogResult = Me.AD.ShowDialog
        If ADForm = Windows.Forms.DialogResult.OK Then
            Me.NameValue.Text = Me.AD.SelectedDomain & "\" & Me.AD.SelectedUser
        End If
    End Sub


End Class
