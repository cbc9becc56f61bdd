' Edits one VIP class record. Shown fills the name, description and level fields from VIPClass,
' lists the phone filters whose VIPClass equals its ID, and then restricts the editors when the
' logged-in administrator lacks full permission. Saving copies the fields back into VIPClass and
' sends it through AdminAPI. Closing without Save or Cancel asks through a SaveForm dialog whether
' to save, keep editing or discard; the CancelClicked flag, set by both buttons, skips that
' prompt. VIPClass is reset once a close goes ahead, and AdminAPI is cleared after the form has
' closed.
Imports VellaTo.GeneralDefinitions
Imports System.ComponentModel
Imports DevExpress.XtraEditors
Imports VellaTo
Imports VellaTo.Permissions.Base
Imports CCAdministrationShared
Imports CCAdministrationShared.SharedFunctions
Imports wellevex.Localization
Imports System.Diagnostics

Public Class VIPClassForm


    ''' <summary>
    ''' The caller fills this before showing the form. Shown reads it, SaveVIPS writes the edited
    ''' fields back into it, and its ID selects which filters are listed.
    ''' </summary>
    Public VIPClass As New Struct_VIPClass
    ''' <summary>
    ''' Only changes the window title and the save dialog wording. The same save request is sent
    ''' either way.
    ''' </summary>
    Public IsNew As Boolean = False


    Sub VIPClassForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            VIPClass = Nothing
            AdminAPI = Nothing
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub


    Private Sub ApplyProfile()
        Try
            ' Both the delegate and the call are wrapped, so a failure in either is logged rather
            ' than passed to the caller.
            Me.BeginInvokeIfRequired(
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
            ' With Full permission every control stays editable and Save stays enabled. Any other
            ' level is applied to both tabs, and Save is disabled.
            If (AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.VIPClass_Configuration) = Permissions.Base.Permission.Full) Then Exit Sub

            CTRHelpers.SetControlState(DataTAB, AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.VIPClass_Configuration).Permission)
            CTRHelpers.SetControlState(NumbersTAB, AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.VIPClass_Configuration).Permission)

            BTNSave.Enabled = False
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Every edit handler sets this to true, and a successful Save sets it back to false.
    ''' </summary>
    Private HasChanges As Boolean = False

    Private WithEvents AdminAPI As wellevex.AdminAPI

    Private Sub VIPClassForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            Try
                ' This flag is also true after Save, so a form that has just been saved closes
                ' without a second prompt.
                If CancelClicked = False Then

                    Dim save As New SaveForm(AdminAPI)
                    If (IsNew = True) Then
                        save.InfoText.Text = Localizer.Localize("VIPClassCreate") & System.Environment.NewLine & VIPClass.Name
                        save.Text = Localizer.Localize("VIPClassCreate")
                    Else
                        save.InfoText.Text = Localizer.Localize("VIPClassSave") & System.Environment.NewLine & VIPClass.Name
                        save.Text = Localizer.Localize("VIPClassSave")
                    End If

                    ' OK saves and closes, and Abort cancels the close so the form stays open. Any
                    ' other result closes without saving. If the save throws, the inner Catch logs
                    ' it and the close still goes ahead.
                    Select Case SharedFunctions.ShowDialog(save)
                        Case DialogResult.OK
                            SaveVIPS()
                        Case DialogResult.Abort
                            e.Cancel = True
                    End Select

                End If
            Catch ex As Exception
                AdminTrace.Error(ex)
            End Try
        Finally
            ' The record is reset only when the close is not cancelled, so after Abort the user
            ' keeps editing the same data.
            If Not e.Cancel Then VIPClass = Nothing
        End Try
    End Sub

    Private Sub SaveVIPS()
        Try
            VIPClass.Description = DescriptionValue.Text
            VIPClass.Name = NameValue.Text
            ' Non-numeric level text makes CInt throw. By then, Description and Name have already
            ' been copied into VIPClass.
            VIPClass.Priority = CInt(LevelValue.Text)
            AdminAPI.Request_Admin_Save_VIPClass(VIPClass)
        Catch ex As Exception
            AdminTrace.Error(ex)
            ' The rethrow makes BTNSave_Click skip setting CancelClicked and Close, so the form
            ' stays open after a failed save.
            Throw
        End Try
    End Sub


    Sub VIPClassForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try
            If IsNew Then
                Me.Text = Localizer.Localize("VIPClassConfiguration")
            Else
                Me.Text = Localizer.Localize("VIPClassConfiguration") & ": " & VIPClass.Name
            End If
            NameLabel.Text = Localizer.Localize("Name")
            DescriptionLabel.Text = Localizer.Localize("Description")
            LevelLabel.Text = Localizer.Localize("VIPClassLevel")
            DataTAB.Text = Localizer.Localize("VIPClassDataBand")
            NumbersTAB.Text = Localizer.Localize("VIPClassPhoneNumberBand")
            BTNCancel.Text = Localizer.Localize(BTNCancel)
            BTNSave.Text = Localizer.Localize("BTNSave")

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
        ' The separate Try blocks mean a localization failure does not stop the fields from
        ' loading. Likewise, a field error does not skip the filter list or the permission check.
        Try
            DescriptionValue.Text = VIPClass.Description
            NameValue.Text = VIPClass.Name
            LevelValue.Text = VIPClass.Priority.ToString
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
        Try
            NameValue.Focus()

            UpdateVIPs()
            ApplyProfile()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' AdminAPI is stored before InitializeComponent. Any error here is logged, not thrown.
    ''' </summary>
    Public Sub New(ByVal server As wellevex.AdminAPI)
        MyBase.New()

        Try
            AdminAPI = server

            InitializeComponent()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub UpdateVIPs()
        Try
            Me.BeginInvokeIfRequired(
                Sub()
                    Try

                        _UpdateVIPs()

                    Catch ex As Exception
                        AdminTrace.Error(ex)
                    End Try
                End Sub)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub _UpdateVIPs()
        ' The filter list is built only while the form is visible, which it is when called from
        ' Shown.
        If Me.Visible = False Then Exit Sub
        Try
            PhoneList.Items.Clear()
            For Each vipfilter As Struct_VIPClassFilter In AdminAPI.VIPClassFilters
                Try
                    ' Filters match on the class ID and are shown as Name(RegExpression), for
                    ' example "Office(^12)".
                    If vipfilter.VIPClass = VIPClass.ID Then
                        Dim Name As String = vipfilter.Name & "(" & vipfilter.RegExpression & ")"
                        PhoneList.Items.Add(Name)
                    End If
                Catch ex As Exception
                    AdminTrace.Error(ex)
                End Try
            Next

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private CancelClicked As Boolean = False

    Private Sub BTNSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNSave.Click
        Try
            SaveVIPS()
            ' Setting this stops FormClosing from offering to save again for changes that were
            ' just sent.
            CancelClicked = True
            HasChanges = False
            Me.Close()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub BTNCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNCancel.Click
        Try
            CancelClicked = True
            Me.Close()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub Namen_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles NameValue.Validated
        HasChanges = True
    End Sub

    Private Sub Description_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles DescriptionValue.Validated
        HasChanges = True
    End Sub

    Private Sub Namen_EditControl_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles NameValue.TextChanged
        Try
            ' The title follows the name as it is typed. Unlike Shown, it adds ": " even for a new
            ' class.
            Me.Text = Localizer.Localize("VIPClassConfiguration") & ": " & Me.NameValue.Text
            HasChanges = True
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub Description_EditControl_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DescriptionValue.TextChanged
        HasChanges = True
    End Sub

    Private Sub LevelValue_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles LevelValue.TextChanged
        Try
            Try
                ' Clamps the level to 0..99: typing 150 becomes "99", and -5 becomes "0". Setting
                ' Text raises TextChanged again, and the second pass finds the value in range.
                ' Non-numeric text makes CInt throw; that is logged, the text is left unchanged,
                ' and the Finally still marks a change.
                If CInt(LevelValue.EditValue) > 99 Then
                    LevelValue.Text = 99.ToString
                ElseIf CInt(LevelValue.EditValue) < 0 Then
                    LevelValue.Text = 0.ToString
                End If
            Catch ex As Exception
                AdminTrace.Error(ex)
            End Try
        Finally
            HasChanges = True
        End Try
    End Sub

    Private Sub Help_Requested(sender As Object, hlpevent As HelpEventArgs) Handles Me.HelpRequested
        Try
            ' Opens whatever GetHelpLocation returns through Process.Start. A failure to open it
            ' is logged.
            System.Diagnostics.Process.Start(AdminAPI.GetHelpLocation)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

End Class
