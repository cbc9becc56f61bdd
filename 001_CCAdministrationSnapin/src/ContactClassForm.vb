' Edits one conversation class record (name, description and a priority level from 0 to 99), lists
' the filters assigned to it, and sends the record to the server through AdminAPI. The caller must
' set PhoneClass and IsNew before the form is shown. Shown fills the fields from PhoneClass, then
' queues the filter list and the permission check on the UI thread. When the form closes by any
' route other than the two buttons, a SaveForm asks whether to save. CancelClicked tells
' FormClosing that Save or Cancel already decided, so the prompt is skipped.
Imports System.Windows.Forms
Imports wellevex
Imports wellevex.Localization
Imports CCAdministrationShared.SharedFunctions
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.Permissions.Base
Imports DevExpress.XtraEditors

Public Class ContactClassForm
    ''' <summary>
    ''' The record being edited. It is read in Shown, filled from the controls by SavePhones, and
    ''' set to Nothing once the form really closes.
    ''' </summary>
    Public PhoneClass As New Struct_ConversationClass
    ''' <summary>
    ''' Chooses the window title and whether the closing prompt says create or save.
    ''' </summary>
    Public IsNew As Boolean = False
    Private HasChanges As Boolean = False
    Private WithEvents AdminAPI As AdminAPI
    ''' <summary>
    ''' Set by both buttons before Close so FormClosing does not ask a second time.
    ''' </summary>
    Private CancelClicked As Boolean = False
    Private Sub PhoneClassForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            PhoneClass = Nothing
            AdminAPI = Nothing
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    Private Sub ApplyProfile()
        Try
            Me.BeginInvokeIfRequired(Sub()
                                         Try
                                             Call _ApplyProfile()
                                         Catch ex As Exception
                                             AdminTrace.Error(ex)
                                         End Try
                                     End Sub
            )
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    Private Sub _ApplyProfile()
        Try
            ' With full rights the controls keep their designer state, and Save is not disabled.
            If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.ContactClass_Configuration) = Permission.Full Then
                Exit Sub
            End If
            ' Only a permission level below Full reaches this point. Both tabs are given that
            ' level and saving is blocked.
            Call SetControlState(Me.DataTAB, AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.ContactClass_Configuration).Permission)
            Call SetControlState(Me.NumbersTAB, AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.ContactClass_Configuration).Permission)
            Me.BTNSave.Enabled = False
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    Private Sub PhoneClassForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Reached when the window is closed by other means, such as the title bar button.
            If Not CancelClicked Then
                Dim tmpForm As New SaveForm(AdminAPI)
                Dim Result As DialogResult
                If IsNew Then
                    tmpForm.InfoText.Text = Localizer.Localize("PhoneClassCreate") & Environment.NewLine & PhoneClass.Name
                    tmpForm.Text = Localizer.Localize("PhoneClassCreate")

                Else
                    tmpForm.InfoText.Text = Localizer.Localize("PhoneClassSave") & Environment.NewLine & PhoneClass.Name
                    tmpForm.Text = Localizer.Localize("PhoneClassSave")
                End If
                ' OK saves, and if the save throws the close is cancelled so the edits stay on
                ' screen. Abort keeps the form open. Any other result closes without saving.
                Result = CCAdministrationShared.SharedFunctions.ShowDialog(tmpForm)
                Select Case Result
                    Case DialogResult.OK
                        Try
                            Call SavePhones()
                        Catch
                            e.Cancel = True
                        End Try
                    Case DialogResult.Abort
                        e.Cancel = True
                End Select
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        Finally
            ' PhoneClass is cleared only when the close goes ahead, so a cancelled close keeps the
            ' record for another try.
            If Not e.Cancel Then
                PhoneClass = Nothing
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Copies the controls into PhoneClass and then sends the save request. It rethrows so that
    ''' BTNSave_Click and FormClosing can keep the form open when it fails.
    ''' </summary>
    Private Sub SavePhones()
        Try
            PhoneClass.Description = Me.DescriptionValue.Text
            PhoneClass.Name = Me.NameValue.Text
            ' An empty level makes CInt throw. The error is logged and passed on, and the save
            ' request is not sent.
            PhoneClass.Priority = CInt(Me.LevelValue.Text)
            Call AdminAPI.Request_Admin_Save_PhoneClass(PhoneClass)
        Catch ex As Exception
            AdminTrace.Error(ex)
            Throw
        End Try
    End Sub

    Private Sub PhoneClassForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            ' A new record has no name yet, so the title carries only the caption.
            If IsNew Then
                Me.Text = Localizer.Localize("PhoneClassConfiguration")
            Else
                Me.Text = Localizer.Localize("PhoneClassConfiguration") & ": " & PhoneClass.Name
            End If
            Me.NameLabel.Text = Localizer.Localize("Name")
            Me.DescriptionLabel.Text = Localizer.Localize("Description")
            Me.LevelLabel.Text = Localizer.Localize("PhoneClassLevel")
            Me.DataTAB.Text = Localizer.Localize("PhoneClassDataTAB")
            Me.NumbersTAB.Text = Localizer.Localize("PhoneClassPhonesTAB")
            Me.BTNCancel.Text = Localizer.Localize(BTNCancel)
            Me.BTNSave.Text = Localizer.Localize("BTNSave")
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
        ' Each step has its own Try, so a failed caption lookup does not stop the fields from
        ' being filled.
        Try
            Me.DescriptionValue.Text = PhoneClass.Description
            Me.NameValue.Text = PhoneClass.Name
            ' Setting the text raises LevelValue_TextChanged, which clamps an out-of-range stored
            ' priority into 0 to 99.
            Me.LevelValue.Text = PhoneClass.Priority.ToString
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
        Try
            Me.NameValue.Focus()

            ' Both calls only queue work on the UI thread, and they run in this order.
            Call UpdatePhones()
            Call ApplyProfile()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Public Sub New(ByVal server As AdminAPI)
        ' Dieser Aufruf ist für den Designer erforderlich.
        Try
            AdminAPI = server
            InitializeComponent()

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
        ' Fügen Sie die Initialisierung nach dem InitializeComponent()-Aufruf hinzu.
    End Sub
    Private Sub UpdatePhones()
        Try
            Me.BeginInvokeIfRequired(Sub()
                                         Try
                                             Call _UpdatePhones()
                                         Catch ex As Exception
                                             AdminTrace.Error(ex)
                                         End Try
                                     End Sub
            )
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Skips the rebuild while the form is hidden, which happens before Shown or after closing.
    ''' </summary>
    Private Sub _UpdatePhones()
        If Not Me.Visible Then
            Exit Sub
        End If
        Try
            Me.PhoneList.Items.Clear()
            ' Shows only the filters whose ConversationClass equals PhoneClass.ID, each as
            ' Name(RegExpression). For example, a filter named Mobile with expression ^01 is shown
            ' as Mobile(^01).
            For Each Entry As Struct_ConversationClassFilter In AdminAPI.ConversationClassFilters

                ' Each filter has its own Try, so one bad entry is logged and the rest are still
                ' listed.
                Try
                    If Entry.ConversationClass = PhoneClass.ID Then
                        Dim eintrag As String = Entry.Name & "(" & Entry.RegExpression & ")"
                        Me.PhoneList.Items.Add(eintrag)
                    End If
                Catch ex As Exception
                    AdminTrace.Error(ex)
                End Try
            Next
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' CancelClicked is set only after SavePhones succeeds, so the close that follows does not
    ''' prompt. If the save throws, the form stays open and the error is logged both in SavePhones
    ''' and here.
    ''' </summary>
    Private Sub BTNSave_Click(sender As Object, e As EventArgs) Handles BTNSave.Click
        Try
            Call SavePhones()
            CancelClicked = True
            HasChanges = False
            Close()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Closes without the prompt and without saving.
    ''' </summary>
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        CancelClicked = True
        Close()
    End Sub

    Private Sub Namen_Validated(sender As Object, e As EventArgs) Handles NameValue.Validated
        HasChanges = True
    End Sub

    Private Sub Description_Validated(sender As Object, e As EventArgs) Handles DescriptionValue.Validated
        HasChanges = True
    End Sub


    ''' <summary>
    ''' The title follows the name as it is typed, even for a new record.
    ''' </summary>
    Private Sub Namen_EditControl_TextChanged(sender As Object, e As EventArgs) Handles NameValue.TextChanged
        Try
            Me.Text = Localizer.Localize("PhoneClassConfiguration") & ": " & NameValue.Text
            HasChanges = True
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub Description_EditControl_TextChanged(sender As Object, e As EventArgs) Handles DescriptionValue.TextChanged
        HasChanges = True
    End Sub

    Private Sub LevelValue_TextChanged(sender As Object, e As EventArgs) Handles LevelValue.TextChanged
        Try
            Try
                ' Clamps the level to 0 through 99. For example, typing 150 gives CInt 150, which
                ' is more than 99, so the text becomes "99". That change raises this handler
                ' again, now in range. Empty or non-numeric text makes CInt throw; the error is
                ' logged and the text is left as it is.
                If CInt(LevelValue.EditValue) > 99 Then
                    LevelValue.Text = 99.ToString
                ElseIf CInt(LevelValue.EditValue) < 0 Then
                    LevelValue.Text = 0.ToString
                End If
            Catch ex As Exception
                AdminTrace.Error(ex)
            End Try
        Finally
            ' Marks the form changed even when the value could not be read.
            HasChanges = True
        End Try
    End Sub
    Private Sub Help_Requested(sender As Object, hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        Try
            ' Opens the location from AdminAPI.GetHelpLocation with the shell's default handler.
            System.Diagnostics.Process.Start(AdminAPI.GetHelpLocation)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

End Class
