' Turns events raised through API into notices for the user. License, unregister, backup,
' tracking-count and database-clean results fill an InfoForm and pass it to ShowForm, while alarm
' events show a balloon tip on the shared MCCNotify icon. Two forms are kept in fields between
' events: Info is reused for standby licensing while its window handle exists, and BackupInfo is
' reused for every later backup event. Each handler catches any exception and only traces it, so a
' failure never reaches the code that raised the event.
Imports wellevex.Client
Imports wellevex.Localization
Imports Microsoft.ManagementConsole
Imports CCAdministrationShared.SharedFunctions
Imports VellaTo.GeneralFunctions
Imports VellaTo.GeneralTrace

Partial Public Class AdministrationSnapin
    Inherits ScopeNode

    Private Sub API_StandbyLicensing(ByVal sender As Object, ByVal e As wellevex.StandbyLicensingErrorEventArgs)
        Try
            ' Info is rebuilt when it was never created or its handle is gone, for example after
            ' the user closed it; otherwise the same window is refilled.
            If Info Is Nothing OrElse Info.IsHandleCreated = False Then
                Info = New InfoForm(API, 800)
                Info.Text = API.ServerName & ": " & Localizer.Localize("StandbyLicenses")
            End If
            Dim sFormat As String = Localizer.Localize("MissingLicense")
            Dim sPrefixSkill As String = Localizer.Localize("Standby")
            Dim bOK As Boolean = True
            ' Cleared so that lines from an earlier licensing event do not stay in the reused
            ' form.
            Info.InfoText.Text = String.Empty
            ' A null or empty collection, or one whose counts are all zero, leaves bOK True and
            ' produces the OK message.
            If e.Missing_Licenses IsNot Nothing AndAlso e.Missing_Licenses.Count > 0 Then
                For Each pair As KeyValuePair(Of wellevex.LicensingFramework.Feature, Integer) In e.Missing_Licenses
                    ' Only features with a positive missing count add a line; for example {A: 2,
                    ' B: 0} gives one line with %N set to 2 and clears bOK.
                    If pair.Value > 0 Then
                        bOK = False
                        ' Inside this branch pair.Value is always above zero, so %M is always
                        ' replaced by the Standby prefix.
                        Info.InfoText.Text &= sFormat.Replace("%N", pair.Value.ToString()).Replace("%L", Localizer.Localize(pair.Key.FeatureType)).Replace("%M", If(pair.Value > 0, sPrefixSkill, "")) & Environment.NewLine
                    End If
                Next
            Else
                bOK = True
            End If
            If bOK Then
                Info.InfoText.Text = Localizer.Localize("StandbyLicensesOK")
            Else
                ' The header goes in front of the lines gathered in the loop.
                Info.InfoText.Text = Localizer.Localize("StandbyLicensesDetails") & Environment.NewLine & Info.InfoText.Text & Environment.NewLine
            End If
            ShowForm(Info)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub API_Unregister(ByVal sender As Object, ByVal e As wellevex.UnregisterEventArgs)
        Try
            Dim f As New InfoForm(API, 300)
            f.Text = Localizer.Localize("Unregister")
            f.InfoText.Text = Localizer.Localize("UnregisterReplace").Replace("%N%", e.Name)
            ShowForm(f)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

#Region "Backup"

    Private Sub API_DatabaseBackup(ByVal sender As Object, ByVal e As wellevex.DatabaseBackupEventArgs)
        Try
            ' An existing BackupInfo is only shown again if it is hidden; a new one starts with
            ' the creating text.
            If BackupInfo IsNot Nothing Then
                If Not BackupInfo.Visible Then
                    ShowForm(BackupInfo)
                End If
            Else
                BackupInfo = New InfoForm(API, 300)
                With BackupInfo
                    .Text = Localizer.Localize("Backup")
                    .InfoText.Text = Localizer.Localize("BackupCreating")
                End With
                ShowForm(BackupInfo)
            End If
            ' The result text overwrites the creating text in the same call, and Replace fills
            ' every % in the template with the backup file path.
            If e.State Then
                BackupInfo.InfoText.Text = Environment.NewLine & Localizer.Localize("BackupCreated").Replace("%", e.BackupFile)
            Else
                BackupInfo.InfoText.Text = Environment.NewLine & Localizer.Localize("BackupFailed")
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub API_DatabaseBackupDelete(ByVal sender As Object, ByVal e As wellevex.DatabaseBackupEventArgs)
        Try
            ' Delete and restore build a new form for each event instead of reusing BackupInfo.
            Dim frm = New InfoForm(API, 300)
            With frm
                .Text = Localizer.Localize("Backup")
                If e.State Then
                    .InfoText.Text = Localizer.Localize("BackupDeleted").Replace("%", e.BackupFile)
                Else
                    .InfoText.Text = Localizer.Localize("BackupDeleteFailed").Replace("%", e.BackupFile)
                End If
            End With
            ShowForm(frm)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub API_DatabaseBackupRestore(ByVal sender As Object, ByVal e As wellevex.DatabaseBackupEventArgs)
        Try
            Dim frm = New InfoForm(API, 300)
            With frm
                .Text = Localizer.Localize("Backup")
                If e.State Then
                    .InfoText.Text = Localizer.Localize("BackupRestored").Replace("%", e.BackupFile)
                Else
                    .InfoText.Text = Localizer.Localize("BackupRestoreFailed").Replace("%", e.BackupFile)
                End If
            End With
            ShowForm(frm)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub API_TrackingDataCount(sender As Object, e As wellevex.SynchronizationElementCountEventArgs)
        Try
            Dim frm = New InfoForm(API, 300)
            frm.Text = Localizer.Localize("TrackingDataCountTitle")
            ' The / operator gives a Double, so the quotient is not truncated: a Count of 1000
            ' passes 20.0 to MakeHour and 75 passes 1.5.
            frm.InfoText.Text = Localizer.Localize("TrackingDataCount").Replace("%N%", e.Count.ToString).Replace("%T%", MakeHour(e.Count / 50.0))
            ShowForm(frm)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

#End Region

    Private Sub API_DatabaseClean(sender As Object, e As wellevex.DatabaseCleanResultEventArgs)
        Try
            Dim frm = New InfoForm(API, 300)
            frm.Text = Localizer.Localize("DatabaseCleanResult")
            ' Each count is converted to text by & and placed on its own line under its localized
            ' label.
            frm.InfoText.Text = Localizer.Localize("DatabaseCleanTotal") & ": " & e.Total & Environment.NewLine &
                Localizer.Localize("DatabaseCleanSkill") & ": " & e.Skills & Environment.NewLine &
                Localizer.Localize("DatabaseCleanLanguage") & ": " & e.Languages & Environment.NewLine &
                Localizer.Localize("DatabaseCleanAgent") & ": " & e.Agents
            ShowForm(frm)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub API_AlarmOccurred(sender As Object, e As AlarmOccurredEvent)
        Try
            ' All four alarm handlers write to this one MCCNotify, so a new alarm replaces the
            ' icon, title and text of a balloon that is still showing.
            Dim notify = MCCNotify
            notify.BalloonTipIcon = ToolTipIcon.Error
            notify.BalloonTipTitle = Localizer.Localize("Alarm")
            notify.BalloonTipText = Localizer.Localize("AlarmOccurredHint").Replace("%A%", e.Alarm.Name).Replace("%S%", e.Alarm.Severity.Name)
            ' The 60000 millisecond timeout is only a request, and the operating system may
            ' shorten it.
            notify.ShowBalloonTip(60000)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the occurred and updated handlers, this template gets only the alarm name and no
    ''' severity.
    ''' </summary>
    Private Sub API_AlarmReceived(sender As Object, e As AlarmsReceivedEvent)
        Try
            Dim notify = MCCNotify
            notify.BalloonTipIcon = ToolTipIcon.Error
            notify.BalloonTipTitle = Localizer.Localize("Alarm")
            notify.BalloonTipText = Localizer.Localize("AlarmReceivedHint").Replace("%A%", e.Alarm.Name)
            notify.ShowBalloonTip(60000)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub API_AlarmUpdated(sender As Object, e As AlarmUpdatedEvent)
        Try
            Dim notify = MCCNotify
            ' Updates use the warning icon, between the error icon of new alarms and the info icon
            ' of resolved ones.
            notify.BalloonTipIcon = ToolTipIcon.Warning
            notify.BalloonTipTitle = Localizer.Localize("Alarm")
            notify.BalloonTipText = Localizer.Localize("AlarmChangedHint").Replace("%A%", e.Alarm.Name).Replace("%S%", e.Alarm.Severity.Name)
            notify.ShowBalloonTip(60000)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Resolution uses the info icon and, like received alarms, fills only %A%.
    ''' </summary>
    Private Sub API_AlarmResolved(sender As Object, e As AlarmResolvedEvent)
        Try
            Dim notify = MCCNotify
            notify.BalloonTipIcon = ToolTipIcon.Info
            notify.BalloonTipTitle = Localizer.Localize("Alarm")
            notify.BalloonTipText = Localizer.Localize("AlarmResolvedHint").Replace("%A%", e.Alarm.Name)
            notify.ShowBalloonTip(60000)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
End Class
