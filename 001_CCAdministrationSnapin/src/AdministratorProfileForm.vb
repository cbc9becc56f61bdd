' A dialog that creates or edits an administrator profile, which holds a name, a description and
' ACD and campaign permission sets. When the form is shown, a background task hands loading back
' to the form: labels are localized, the fields are filled from the profile (or given default text
' when new), and the controls are then limited by the logged-in administrator's
' profile-configuration permission. Save copies the fields into the profile and sends it through
' AdminAPI. The Save and Cancel buttons set CancelClicked so closing skips the prompt, while any
' other close compares the fields and may ask through SaveForm whether to save.
Imports CCAdministrationShared.SharedFunctions
Imports wellevex.Localization.Localizer
Imports VellaTo

Public Class AdministratorProfileForm
    ''' <summary>
    ''' Given by the constructor and used by Save, the permission check, the save prompt and help.
    ''' It is cleared once the form has closed.
    ''' </summary>
    Private WithEvents AdminAPI As wellevex.AdminAPI
    ''' <summary>
    ''' Set by the caller before showing. When True, loading fills in default text and closing
    ''' always prompts, even with no edits.
    ''' </summary>
    Public IsNew As Boolean = False
    Public AdministratorProfile As VellaTo.GeneralDefinitions.Struct_AdministratorProfile
    Public HasChanges As Boolean = False
    ''' <summary>
    ''' Set by both buttons so that FormClosing skips the change check and the save prompt.
    ''' </summary>
    Private CancelClicked As Boolean = False
    Private Sub SkillProfileForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try

            AdminAPI = Nothing
            AdministratorProfile = Nothing

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    Private Sub SkillProfileForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            If CancelClicked = False Then

                If AdministratorProfile IsNot Nothing Then
                    ' Only Name and Description are compared, so changing only permissions does
                    ' not trigger the prompt unless HasChanges was already True. Or keeps an
                    ' earlier True. For example, if Name is changed from "A" to "B", HasChanges
                    ' becomes True.
                    HasChanges = HasChanges Or NameValue.Text <> AdministratorProfile.Name
                    HasChanges = HasChanges Or DescriptionValue.Text <> AdministratorProfile.Description
                End If

                If HasChanges Or IsNew Then
                    Dim saveform As New SaveForm(AdminAPI)

                    If IsNew Then
                        saveform.InfoText.Text = Localize("ProfileCreate") &
                                        Environment.NewLine &
                                        NameValue.Text
                    Else
                        saveform.InfoText.Text = Localize("ProfileSave") &
                                        Environment.NewLine &
                                        NameValue.Text
                    End If


                    saveform.Text = Localize("ProfileSave")

                    ' OK saves and lets the close go ahead. Cancel sets e.Cancel so the form stays
                    ' open with its edits. No closes without saving.
                    Select Case CCAdministrationShared.SharedFunctions.ShowDialog(saveform)
                        Case DialogResult.OK
                            Save()
                        Case DialogResult.Cancel
                            e.Cancel = True
                        Case DialogResult.No
                            e.Cancel = False

                    End Select
                    saveform.Dispose()


                Else

                End If
            Else
                ' This is the button path: the close is allowed and no comparison or prompt is
                ' made.
                e.Cancel = False
                Me.Dispose()
            End If


        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub


    Private Sub Save()
        Try


            ' A new profile is created when the caller assigned none, as can happen when IsNew is
            ' set, so Save still has an object to fill.
            If AdministratorProfile Is Nothing Then
                AdministratorProfile = New VellaTo.GeneralDefinitions.Struct_AdministratorProfile

            End If
            With AdministratorProfile
                .Name = NameValue.Text
                .Description = DescriptionValue.Text


                .ACDPermissionSet = AcdPermissions.PermissionSet
                .CampaignPermissionSet = CampaignPermissions.PermissionSet

            End With

            ' The whole profile, including both permission sets, goes in one request.
            AdminAPI.Request_Admin_Save_AdministratorProfile(AdministratorProfile)
        Catch ex As Exception
            ' Exceptions are traced and passed on, so BTNSave_Click keeps the form open and its
            ' edits.
            AdminTrace.Error(ex)
            Throw
        End Try
    End Sub
#Region "Localize"
    Private Sub ApplyProfile()
        Try
            ' The work is queued through BeginInvokeIfRequired with its own Try, because an error
            ' inside the queued delegate would not reach the outer Catch.
            Me.BeginInvokeIfRequired(Sub()
                                         Try
                                             _ApplyProfile()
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
            ' With full rights the controls stay as the designer left them, fully editable.
            If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.General_PermissionElement.Admin_ProfileConfiguration) = VellaTo.Permissions.Base.Permission.Full Then Exit Sub
            ' The permission level is applied to the form's controls. A Read level then re-enables
            ' Cancel so the user can still leave, and disables Save.
            CTRHelpers.SetControlState(Me, AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.General_PermissionElement.Admin_ProfileConfiguration).Permission)

            If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.General_PermissionElement.Admin_ProfileConfiguration) = VellaTo.Permissions.Base.Permission.Read Then
                Me.BTNCancel.Enabled = True
                Me.BTNSave.Enabled = False

            End If

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    Private Sub SetUI()
        Try
            Me.BeginInvokeIfRequired(Sub()
                                         Try
                                             _SetUI()
                                         Catch ex As Exception
                                             AdminTrace.Error(ex)
                                         End Try
                                     End Sub)

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    Private Sub _SetUI()
        Try
            ' BaseForm
            Me.BTNCancel.Text = Localize(BTNCancel)
            Me.BTNSave.Text = Localize(BTNSave)


            Me.GeneralTAB.Text = Localize("General")
            Me.NameLabel.Text = Localize("Name")
            Me.DescriptionLabel.Text = Localize("Description")
            Me.ACDPermissionTAB.Text = Localize("ACDPermissions")
            Me.CampaignPermissionTAB.Text = Localize("CampaignPermissions")
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

#End Region
    Private Sub SkillProfileForm_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Loading starts on a task so the Shown handler returns at once. ReadDataInForm then hands
        ' its UI work back through BeginInvokeIfRequired.
        Task.Factory.StartNew(Sub()
                                  Try
                                      ReadDataInForm()
                                  Catch ex As Exception
                                      AdminTrace.Error(ex)
                                  End Try
                              End Sub)
    End Sub

    Private Sub ReadDataInForm()
        Me.BeginInvokeIfRequired(Sub()
                                     Try
                                         SetUI()

                                         ' A new profile gets the same localized text in the
                                         ' title, name and description. The permission controls
                                         ' keep their designer state.
                                         If IsNew Then
                                             Me.Text = Localize("ManagerProfile")
                                             Me.NameValue.Text = Localize("ManagerProfile")
                                             Me.DescriptionValue.Text = Localize("ManagerProfile")

                                         Else

                                             With AdministratorProfile
                                                 Me.Text = Localize("ManagerProfile") & ": " & .Name
                                                 Me.NameValue.Text = .Name
                                                 Me.DescriptionValue.Text = .Description

                                                 Me.AcdPermissions.PermissionSet = .ACDPermissionSet
                                                 Me.CampaignPermissions.PermissionSet = .CampaignPermissionSet

                                             End With
                                             ' Reset after filling the fields so that loading is
                                             ' not counted as an edit.
                                             HasChanges = False

                                         End If

                                     Catch ex As Exception
                                         AdminTrace.Error(ex)
                                     End Try
                                     ' This block is separate so that focus and the permission
                                     ' limits are still applied when filling the fields failed.
                                     Try
                                         Me.NameValue.Focus()
                                         ApplyProfile()
                                     Catch ex As Exception
                                         AdminTrace.Error(ex)
                                     End Try
                                 End Sub)


    End Sub
    ''' <summary>
    ''' AdminAPI is stored before InitializeComponent, so it is already set when any handler runs.
    ''' </summary>
    Public Sub New(server As wellevex.AdminAPI)
        Try
            Me.AdminAPI = server
            InitializeComponent()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub
    Private Sub BTNSave_Click(sender As Object, e As EventArgs) Handles BTNSave.Click
        Try
            Save()
            ' Reached only if Save did not throw. Setting the flag and clearing HasChanges stops
            ' FormClosing from asking again.
            CancelClicked = True
            HasChanges = False
            Me.Close()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Try

            ' Marks the close as a discard, so FormClosing does not compare the fields or offer to
            ' save.
            CancelClicked = True
            Me.Close()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    Private Sub Help_Requested(sender As Object, hlpevent As HelpEventArgs) Handles MyBase.HelpRequested
        Try
            ' Opens whatever location AdminAPI reports for help through the system shell.
            Process.Start(AdminAPI.GetHelpLocation)

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
End Class
