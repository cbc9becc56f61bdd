' Lets a user list, delete or restore the server's database backups from a dialog tied to an
' AdminAPI connection. Showing the form sends a get-backups request, and the reply event fills the
' BackupFiles list. Delete and Restore show an InfoForm and send a message naming the selected
' file; the matching deleted or restored event then closes this form. Closing also closes any open
' InfoForm and clears Server, which detaches its WithEvents handlers.
Imports wellevex
Imports wellevex.Localization
Imports VellaTo
Imports CCAdministrationShared
Imports CCAdministrationShared.SharedFunctions

Public Class Backup
    Private WithEvents Server As AdminAPI

    ''' <summary>
    ''' Holds only the latest InfoForm; each Delete or Restore click replaces it with a new one.
    ''' </summary>
    Private Info As InfoForm

    Private Sub Backup_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            If Info IsNot Nothing Then
                Info.Close()
            End If

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
        ' Cleared after the Try so both references are dropped even if closing the InfoForm threw.
        Info = Nothing
        Server = Nothing
    End Sub

    Private Sub Backup_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim MSG As VellaTo.AdministratorMessaging.MSG_Admin_GetBackups
        MSG = New VellaTo.AdministratorMessaging.MSG_Admin_GetBackups
        ' Server is set in the constructor, so this request can go out as soon as the form first
        ' appears.
        Server.SendMessage(MSG)
    End Sub

    Private Sub server_OnAllBackupsReceived(ByVal sender As Object, ByVal e As DatabaseBackupsEventArgs) Handles Server.AllDatabaseBackupsReceived
        ' The event comes from Server rather than from the form, so the list update is passed
        ' through BeginInvokeIfRequired.
        Me.BeginInvokeIfRequired(Sub()
                                     Try
                                         ' Binding replaces the whole list with the received
                                         ' backups; the delete and restore handlers later read
                                         ' items back with CStr as file names.
                                         BackupFiles.DataSource = e.Backups
                                     Catch ex As Exception
                                         AdminTrace.Error(ex)
                                     End Try
                                 End Sub)
    End Sub

    Public Sub New(ByVal server As AdminAPI)
        Try
            ' Assigning the WithEvents field hooks the Handles methods below to this connection's
            ' events.
            Me.Server = server
            InitializeComponent()

            BTN_Delete.Text = Localizer.Localize("Delete")
            BTN_Restore.Text = Localizer.Localize("Restore")
            BTN_Close.Text = Localizer.Localize("Close")

            Text = Localizer.Localize("Backup")
            LBL.Text = Localizer.Localize("Backup")
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub BTNDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Delete.Click
        Dim MSG As VellaTo.AdministratorMessaging.MSG_Admin_Delete_Backup
        ' With nothing selected, no InfoForm is shown and no request is sent.
        If BackupFiles.SelectedItem Is Nothing Then
            Return
        End If
        Info = New InfoForm(Server, 300)
        Info.Text = Localizer.Localize("Delete")
        Info.InfoText.Text = Localizer.Localize("Delete") & " " & CStr(BackupFiles.SelectedItem)
        ' The InfoForm is shown before the request goes out, so it stays up while the server
        ' works, and this form closes when the matching event arrives.
        SharedFunctions.ShowForm(Info)
        MSG = New VellaTo.AdministratorMessaging.MSG_Admin_Delete_Backup
        MSG.BackupFile = CStr(BackupFiles.SelectedItem)
        Server.SendMessage(MSG)
    End Sub

    Private Sub BTNRestore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Restore.Click
        Dim MSG As VellaTo.AdministratorMessaging.MSG_Admin_Restore_Backup
        Info = New InfoForm(Server, 300)
        Info.Text = Localizer.Localize("Restore")
        Info.InfoText.Text = Localizer.Localize("Restore") & " " & CStr(BackupFiles.SelectedItem)
        SharedFunctions.ShowForm(Info)
        MSG = New VellaTo.AdministratorMessaging.MSG_Admin_Restore_Backup
        MSG.BackupFile = CStr(BackupFiles.SelectedItem)
        Server.SendMessage(MSG)
    End Sub

    Private Sub server_OnBackupDeleted(ByVal sender As Object, ByVal e As DatabaseBackupEventArgs) Handles Server.DatabaseBackupDeleted
        Me.BeginInvokeIfRequired(Sub()
                                     Try
                                         ' Closing here raises FormClosed, which also closes the
                                         ' InfoForm opened by the click.
                                         Me.Close()
                                     Catch ex As Exception
                                         VellaTo.GeneralTrace.Trace.Error(ex)
                                     End Try
                                 End Sub)
    End Sub

    Private Sub server_OnBackupRestored(ByVal sender As Object, ByVal e As DatabaseBackupEventArgs) Handles Server.DatabaseBackupRestored
        Me.BeginInvokeIfRequired(Sub()
                                     Try
                                         Me.Close()
                                     Catch ex As Exception
                                         VellaTo.GeneralTrace.Trace.Error(ex)
                                     End Try
                                 End Sub)
    End Sub

    Private Sub BTNClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Close.Click
        Me.Close()
    End Sub
End Class
