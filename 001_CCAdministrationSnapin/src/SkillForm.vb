' Edits one skill's name and description in a dialog and saves it through the AdminAPI passed to
' the constructor. Callers set Skill and IsNew before showing the form. The Shown handler copies
' Skill into the editors and applies the administrator's Skill_Configuration permission. Saving
' copies the editor text back into Skill and sends it with Request_Admin_Save_Skill, setting the
' ID to -1 first when IsNew is true. A close not started by the Save or Cancel button goes through
' a SaveForm prompt, and CancelClicked is the flag that lets those buttons skip it.
Imports System.ComponentModel
Imports wellevex.Localization
Imports DevExpress.XtraEditors.Controls
Imports System.Windows.Forms
Imports CoreLib.Extensions.DevExpress.Controls.LabelControl
Imports CoreLib.Extensions.DevExpress.Forms
Imports CCAdministrationShared.SharedFunctions
Imports VellaTo
Imports wellevex

Public Class SkillForm
    ''' <summary>
    ''' Set by the caller before the form is shown; Shown reads it into the editors and SaveSkill
    ''' writes them back into it.
    ''' </summary>
    Public Skill As New GeneralDefinitions.Struct_Skill
    ''' <summary>
    ''' Chooses add versus change in SaveSkill, and picks the title in Shown and the prompt text on
    ''' closing.
    ''' </summary>
    Public IsNew As Boolean = False

    Private WithEvents AdminAPI As wellevex.AdminAPI
    Private AgentData As Microsoft.VisualBasic.Collection
    Private SkillQualifications As Microsoft.VisualBasic.Collection

    Private IsClosed As Boolean = False

    Private HasChanges As Boolean = False
    ''' <summary>
    ''' Set only by the two buttons, so that a close they start skips the FormClosing prompt.
    ''' </summary>
    Private CancelClicked As Boolean = False

    Private Sub SkillForm_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            AdminAPI = Nothing 'Dereference API
            Skill = Nothing
            AgentData = Nothing
            SkillQualifications = Nothing
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub SkillForm_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' A close not begun by a button, such as the window's close box, asks first. No closes
            ' without saving, OK saves and lets the close go on, and Abort keeps the form open;
            ' any other result leaves e.Cancel as it was.
            If CancelClicked = False Then
                Dim ExitResult As DialogResult = DialogResult.No
                Dim SaveForm As New SaveForm(AdminAPI)

                If IsNew = True Then
                    SaveForm.InfoText.Text = Localizer.Localize("SkillCreate") & Environment.NewLine & NameValue.Text
                Else
                    SaveForm.InfoText.Text = Localizer.Localize("SkillSave") & Environment.NewLine & NameValue.Text
                End If
                SaveForm.Text = Localizer.Localize("SkillSave")
                ExitResult = CCAdministrationShared.SharedFunctions.ShowDialog(SaveForm)
                Select Case ExitResult
                    Case Windows.Forms.DialogResult.No
                        e.Cancel = False
                    Case Windows.Forms.DialogResult.OK
                        ' If SaveSkill throws, the catch below cancels the close.
                        SaveSkill()
                    Case Windows.Forms.DialogResult.Abort
                        e.Cancel = True
                End Select
            Else
                e.Cancel = False
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
            ' A failed save keeps the form open, so the edits are not lost.
            e.Cancel = True
        End Try
    End Sub

    Private Sub SaveSkill()
        Try
            ' Editor text is copied into Skill before the add-or-change branch, so both paths send
            ' the current values.
            Skill.Description = DescriptionValue.Text
            Skill.Name = NameValue.Text

            If IsNew = True Then
                SkillAdded(Skill)
            Else
                SkillChanged(Skill)
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
            ' Rethrown so that callers keep the form open instead of closing after a failed save.
            Throw
        End Try
    End Sub

    Private Sub SkillAdded(ByVal Skill As VellaTo.GeneralDefinitions.Struct_Skill)

        Try
            ' New skills are sent with ID -1, while changed ones keep the ID they arrived with.
            Skill.ID = -1
            AdminAPI.Request_Admin_Save_Skill(Skill)
        Catch ex As Exception
            AdminTrace.Error(ex)
            Throw
        End Try

    End Sub

    Private Sub SkillChanged(ByVal Skill As VellaTo.GeneralDefinitions.Struct_Skill)
        Try
            AdminAPI.Request_Admin_Save_Skill(Skill)
        Catch ex As Exception
            AdminTrace.Error(ex)
            Throw
        End Try
    End Sub

    Private Sub ApplyProfile()
        Try
            ' The delegate has its own Try because errors inside it are raised where the delegate
            ' runs, not in this call.
            ControlExtensions.BeginInvokeIfRequired(
                Me,
                Sub()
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
            ' With no Skill_Configuration permission, the controls keep their designer state.
            If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.General_PermissionElement.Skill_Configuration) = Permissions.Base.Permission.None Then
                Exit Sub
            End If
            SetControlState(Me, AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.General_PermissionElement.Skill_Configuration).Permission)
            ' Cancel is re-enabled after SetControlState, so the dialog can still be left when the
            ' profile restricts the controls.
            BTNCancel.Enabled = True
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub


    Private Sub SkillForm_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        Try
            NameLabel.Text = Localizer.Localize("Name")
            DescriptionLabel.Text = Localizer.Localize("Description")


            BTNCancel.Text = Localizer.Localize(BTNCancel)
            BTNSave.Text = Localizer.Localize("BTNSave")
            If IsNew = True Then
                Me.Text = Localizer.Localize("Skill")
            Else
                Me.Text = Localizer.Localize("Skill") & ": " & Skill.Name
            End If

            ' The field assignments below can raise the TextChanged handlers, which set this flag
            ' again and rewrite the title with the name.
            HasChanges = False
            ApplyProfile()
            DescriptionValue.Text = Skill.Description
            NameValue.Text = Skill.Name
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
        ' Outside the Try so that the name field gets focus even if setup failed.
        NameValue.Focus()
    End Sub

    Public Sub New(ByVal server As wellevex.AdminAPI)
        Try
            'Get API Endpoint
            AdminAPI = server
            ' Dieser Aufruf ist für den Designer erforderlich.
            InitializeComponent()

            ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub


    Private Sub BTNSave_Click(sender As System.Object, e As System.EventArgs) Handles BTNSave.Click
        Try

            SaveSkill()

            HasChanges = False
            ' Marks the close as started by a button so FormClosing does not prompt again; if
            ' SaveSkill throws, this line is skipped and the form stays open.
            CancelClicked = True

            Me.Close()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub


    Private Sub BTNCancel_Click(sender As System.Object, e As System.EventArgs) Handles BTNCancel.Click
        Try
            CancelClicked = True
            Me.Close()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    'Detect all changes
    Private Sub Skill_Validated(sender As Object, e As System.EventArgs) Handles NameValue.Validated
        HasChanges = True
    End Sub

    Private Sub Description_Validated(sender As Object, e As System.EventArgs) Handles DescriptionValue.Validated
        HasChanges = True
    End Sub

    Private Sub Namen_EditControl_TextChanged(sender As Object, e As System.EventArgs) Handles NameValue.TextChanged
        Try
            Me.Text = Localizer.Localize("Skill") & ": " & NameValue.Text
            HasChanges = True
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub Description_EditControl_TextChanged(sender As Object, e As System.EventArgs) Handles DescriptionValue.TextChanged
        HasChanges = True
    End Sub

    Private Sub Help_Requested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles MyBase.HelpRequested
        Try
            ' Starts whatever location the API returns, using the system's default handler for it.
            System.Diagnostics.Process.Start(AdminAPI.GetHelpLocation())
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub

End Class
