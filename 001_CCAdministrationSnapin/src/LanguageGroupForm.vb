' Edits one language group: its name, description, active flag, opening-hour schedule and member
' agents. When the form is shown it localizes captions, fills the fields from LanguageGroup unless
' IsNew is set, applies the logged-in administrator's permissions, sorts agents into member and
' non-member lists by parsing their comma-separated group IDs, and loads the schedule. Saving
' copies the fields and calendar back into LanguageGroup, adds the group's ID to each selected
' agent, and sends both through AdminAPI in one request. The CancelClicked flag decides whether
' closing asks to save, and SaveFailed tells each caller of SaveConfig whether to keep the form
' open.
#Region " Imports "

Imports wellevex.Messaging
Imports wellevex.Messaging.Packets

imports myCCControls

Imports VellaTo
Imports VellaTo.GeneralTrace
Imports VellaTo.GroupName
Imports VellaTo.GeneralDefinitions
Imports VellaTo.Communictation
Imports VellaTo.Communictation.Protocol.V_4_0_Revision_2
Imports VellaTo.Permissions.Base
Imports System.Linq
Imports CCAdministrationShared
Imports wellevex.Localization
Imports DevExpress.XtraEditors

#End Region

Public Class LanguageGroupForm

#Region " Variables "

    ''' <summary>
    ''' Set by the caller before showing the form; when True, the Agents tab is disabled and
    ''' SaveConfig replaces LanguageGroup with a new Struct_LanguageGroup before filling it.
    ''' </summary>
    Public IsNew As Boolean = False

    ''' <summary>
    ''' The group being edited; read by Shown, UpdateAgents, UpdateSchedule and SaveConfig, and set
    ''' to Nothing in FormClosed.
    ''' </summary>
    Public LanguageGroup As Struct_LanguageGroup
    Private HasChanges As Boolean = False
    ''' <summary>
    ''' When True, FormClosing lets the form close without the save prompt; the Save button, the
    ''' Cancel button and the missing-languages path in UpdateSchedule set it before calling Close.
    ''' </summary>
    Private CancelClicked As Boolean = False

    ''' <summary>
    ''' Reset at the start of SaveConfig and set True only when SaveConfig throws, so callers must
    ''' read it right after the call.
    ''' </summary>
    Private SaveFailed As Boolean = False

    ''' <summary>
    ''' Reused by UpdateSchedule; its Visible check keeps a second copy of this dialog from being
    ''' opened.
    ''' </summary>
    Private Info As InfoForm = New InfoForm(AdminAPI, 300)

#End Region

#Region " Properties "

    Private WithEvents AdminAPI As wellevex.AdminAPI

#End Region

#Region " Methods "

    ''' <summary>
    ''' The real work is queued onto the UI thread, so exceptions from _SetUI are caught inside the
    ''' lambda, where the delegate actually runs, not only by the outer Try.
    ''' </summary>
    Private Sub SetUI()
        Try
            Me.BeginInvokeIfRequired(
                Sub()
                    Try
                        _SetUI()
                    Catch ex As Exception
                        SharedFunctions.AdminTrace.Error(ex)
                    End Try
                End Sub)
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub _SetUI()
        Try
            GeneralTAB.Text = Localizer.Localize("General")
            ScheduleTAB.Text = Localizer.Localize("Schedule")
            AgentsTAB.Text = Localizer.Localize("Agents")

            NameLabel.Text = Localizer.Localize("Name")
            DescriptionLabel.Text = Localizer.Localize("Description")
            ActiveCB.Text = Localizer.Localize("Active")

            BTNSave.Text = Localizer.Localize("BTNSave")
            BTNCancel.Text = Localizer.Localize(BTNCancel)


            ' Available holds agents outside the group and Selected holds members, matching how
            ' UpdateAgents fills the two lists.
            DragDrop_AgentList.AvailableElementsHeader.Text = Localizer.Localize("Agents")
            DragDrop_AgentList.SelectedElementsHeader.Text = Localizer.Localize("GroupAgents")
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub ApplyProfile()
        Try
            Me.BeginInvokeIfRequired(
                Sub()
                    Try
                        _ApplyProfile()
                    Catch ex As Exception
                        SharedFunctions.AdminTrace.Error(ex)
                    End Try
                End Sub)
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' With Full permission the controls are left as designed and only the calendar receives the
    ''' permission. Otherwise every control on the form is put into the reduced state, then the
    ''' calendar is set back to Full and handed the real permission to enforce itself, and Cancel is
    ''' re-enabled so the user can still leave.
    ''' </summary>
    Private Sub _ApplyProfile()
        Try
            If Me.AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Language_GroupConfiguration) = VellaTo.Permissions.Base.Permission.Full Then
                Me.OpenHourCalendar.Permissions = AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Language_GroupConfiguration)
            Else
                CTRHelpers.SetControlState(Me, Me.AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Language_GroupConfiguration).Permission)

                CTRHelpers.SetControlState(OpenHourCalendar, VellaTo.Permissions.Base.Permission.Full)
                OpenHourCalendar.Permissions = AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Language_GroupConfiguration)

                BTNCancel.Enabled = True

            End If
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the group from the form, merges membership into each selected agent, and sends them
    ''' together; any exception sets SaveFailed instead of propagating.
    ''' </summary>
    Private Sub SaveConfig()
        Try
            Me.SaveFailed = False
            If Me.IsNew Then
                Me.LanguageGroup = New Struct_LanguageGroup
            End If
            With Me.LanguageGroup

                .Name = NameValue.Text
                .Description = DescriptionValue.Text
                .Active = ActiveCB.Checked

                .Calendar = OpenHourCalendar.Schedule
            End With

            Dim AllAgents As New Dictionary(Of Long, Struct_Agent)

            ' Each selected agent must list this group's ID. For example, with group ID 5, "3,7"
            ' becomes "3,7,5", an empty string becomes "5", and "3,5" is left as it is.
            For Each Agent As Struct_Agent In Me.DragDrop_AgentList.SelectedElements.Items

                Dim AgentIsMember As Boolean = False

                For Each MemberID As String In Agent.LanguageGroups.Split(CChar(","))

                    Dim ID As Int32
                    ' Tokens that do not parse as Int32 are skipped, not treated as matches.
                    If Int32.TryParse(MemberID, ID) Then
                        If ID = Me.LanguageGroup.ID Then
                            AgentIsMember = True
                            Exit For

                        End If

                    End If

                Next

                If AgentIsMember = False Then
                    If Agent.LanguageGroups = String.Empty Then
                        Agent.LanguageGroups &= LanguageGroup.ID
                    Else
                        Agent.LanguageGroups += "," & LanguageGroup.ID
                    End If
                End If

                ' Keyed by agent ID; a repeated ID makes Add throw, which is caught below and
                ' marks the save as failed.
                AllAgents.Add(Agent.ID, Agent)

            Next

            ' Only agents in the selected list are passed along with the group.
            Me.AdminAPI.Request_Admin_Save_LanguageGroup(Me.LanguageGroup, AllAgents)

        Catch ex As Exception
            ' Any failure, including one from the request, keeps the form open for both the Save
            ' button and the closing prompt.
            Me.SaveFailed = True
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

#End Region

#Region " Eventhandlers "

    Private Sub LanguageGroupConfigurationForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            Me.AdminAPI = Nothing
            Me.LanguageGroup = Nothing
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only closes that did not come through Save, Cancel or the missing-languages path reach the
    ''' prompt. Cancel keeps the form open, OK saves and keeps it open only if the save failed, and
    ''' any other result closes without saving.
    ''' </summary>
    Private Sub LanguageGroupConfigurationForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If Me.CancelClicked = False Then
                Me.BeginInvokeIfRequired(
                    Sub()
                        Dim SaveForm As New SaveForm(AdminAPI)
                        SaveForm.InfoText.Text = Localizer.Localize("CampaignSave") & Environment.NewLine & LanguageGroup.Name
                        SaveForm.Text = Localizer.Localize("CampaignSave")

                        Select Case SharedFunctions.ShowDialog(SaveForm)
                            Case DialogResult.Cancel
                                e.Cancel = True
                            Case DialogResult.OK
                                Me.SaveConfig()
                                If Me.SaveFailed Then e.Cancel = True

                        End Select
                    End Sub)
            Else
                e.Cancel = False
            End If
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Order matters: captions first, then field values, then permissions, so the permission state
    ''' is applied to controls that already hold their data, and finally the agent lists and
    ''' schedule.
    ''' </summary>
    Private Sub LanguageGroupConfigurationForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try
            Me.SetUI()
            If Me.IsNew Then
                Me.AgentsTAB.Enabled = False
                Me.Text = Localizer.Localize("LanguageGroup")
                ' Setting NameValue.Text fires its TextChanged handler, which replaces this title
                ' with "LanguageGroups: " plus the name and sets HasChanges to True; the same
                ' happens for existing groups below.
                Me.NameValue.Text = Me.Text
            Else
                Me.AgentsTAB.Enabled = True
                Me.Text = Localizer.Localize("LanguageGroup") & ": " & Me.LanguageGroup.Name
                Me.NameValue.Text = Me.LanguageGroup.Name
                Me.DescriptionValue.Text = Me.LanguageGroup.Description
                Me.ActiveCB.Checked = Me.LanguageGroup.Active

            End If

            Me.NameValue.Focus()

            Me.ApplyProfile()

            UpdateAgents()
            UpdateSchedule()

        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' On success CancelClicked is set so the Close below skips the save prompt instead of asking
    ''' again.
    ''' </summary>
    Private Sub BTNSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNSave.Click
        Try

            Me.SaveConfig()
            If Me.SaveFailed Then Return

            Me.HasChanges = False
            Me.CancelClicked = True

            Me.Close()
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Closes without saving and without the prompt.
    ''' </summary>
    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        Try
            Me.CancelClicked = True

            Me.Close()
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds both lists from AdminAPI.Agents: AgentsA collects members and AgentsB everyone
    ''' else. Layout is suspended during the rebuild, and the Finally resumes it even after an
    ''' error.
    ''' </summary>
    Private Sub UpdateAgents()
        Try
            Me.DragDrop_AgentList.SuspendLayout()
            Me.DragDrop_AgentList.AvailableElements.Items.Clear()
            Me.DragDrop_AgentList.SelectedElements.Items.Clear()


            If AdminAPI.Agents Is Nothing = False Then
                Dim AgentsA As New List(Of Struct_Agent)
                Dim AgentsB As New List(Of Struct_Agent)

                For Each Agent As Struct_Agent In AdminAPI.Agents

                    Dim IsIn As Boolean = False

                    ' Agents with no group IDs, or any agent when LanguageGroup is Nothing, go
                    ' straight to the available list. For example, "2,5" with group ID 5 goes to
                    ' the selected list.
                    If Agent.LanguageGroups.Length > 0 And Me.LanguageGroup Is Nothing = False Then
                        Try
                            For Each strGroupID As String In Agent.LanguageGroups.Split(CChar(","))
                                Dim ID As Int32

                                ' The loop stops at the first match, so a repeated ID such as "5,5"
                                ' adds the agent to the selected list once.
                                If Int32.TryParse(strGroupID, ID) AndAlso ID = LanguageGroup.ID Then
                                    AgentsA.Add(Agent)
                                    IsIn = True
                                    Exit For
                                End If

                            Next

                            If IsIn = False Then
                                AgentsB.Add(Agent)
                            End If
                        Catch ex As Exception
                            SharedFunctions.AdminTrace.Error(ex)
                        End Try
                    Else
                        AgentsB.Add(Agent)
                    End If
                Next

                ' Each list is filled with one AddRange after the loop, not one item at a time.
                Me.DragDrop_AgentList.SelectedElements.Items.AddRange(AgentsA.ToArray())
                Me.DragDrop_AgentList.AvailableElements.Items.AddRange(AgentsB.ToArray())

            End If

        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        Finally
            Me.DragDrop_AgentList.ResumeLayout()
        End Try

    End Sub

#End Region


    ''' <summary>
    ''' AdminAPI is assigned before InitializeComponent, and the calendar's culture and API are set
    ''' afterwards, once the designer has created it.
    ''' </summary>
    Sub New(ByVal server As wellevex.AdminAPI)
        Try
            Me.AdminAPI = server

            ' This call is required by the designer.
            InitializeComponent()

            Me.OpenHourCalendar.Culture = VellaTo.GeneralFunctions.CurrentCulture
            Me.OpenHourCalendar.API = Me.AdminAPI
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Keeps the window title in step with the typed name and marks the form as changed.
    ''' </summary>
    Private Sub NameEB_EditControl_TextChanged(sender As Object, e As EventArgs) Handles NameValue.TextChanged
        Try
            Me.Text = Localizer.Localize("LanguageGroups") & ": " & Me.NameValue.Text
            HasChanges = True
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub DescriptionEB_EditControl_TextChanged(sender As Object, e As EventArgs) Handles DescriptionValue.TextChanged
        HasChanges = True
    End Sub

    Private Sub ActiveCB_CheckedChanged(sender As Object, e As EventArgs) Handles ActiveCB.CheckedChanged
        HasChanges = True
    End Sub

    ''' <summary>
    ''' Needs both the language list and the language qualifications. When both are present and the
    ''' calendar already has a schedule, its appointments are cleared and it is replaced by the
    ''' group's calendar, or by a new empty schedule in the local time zone when there is none. When
    ''' either is missing, an info dialog is shown and the form closes.
    ''' </summary>
    Private Sub UpdateSchedule()
        Try
            If AdminAPI.GetAllLanguages Is Nothing = False AndAlso AdminAPI.LanguageQualifications Is Nothing = False Then
                If OpenHourCalendar.Schedule Is Nothing = False Then

                    OpenHourCalendar.Schedule.Appointments.Clear()

                    If LanguageGroup Is Nothing OrElse LanguageGroup.Calendar Is Nothing Then
                        OpenHourCalendar.Schedule = New RentaRen.RentaRen(Of Dictionary(Of Int32, Struct_LanguageQualificationEntry))(TimeZoneInfo.Local.Id)
                    Else
                        OpenHourCalendar.Schedule = LanguageGroup.Calendar
                    End If
                End If
            Else
                If Not Info.Visible Then
                    Me.BeginInvokeIfRequired(
                        Sub()
                            Try
                                Info.Text = Localizer.Localize("Languages")
                                Info.InfoText.Text = Localizer.Localize("LanguageOrLanguageQualificationMissing")
                                SharedFunctions.ShowDialog(Info)

                                ' Set before Close so FormClosing does not offer to save a form
                                ' that could not be loaded.
                                CancelClicked = True
                                Close()
                            Catch ex As Exception
                                GeneralTrace.Trace.Error(ex)
                            End Try
                        End Sub)
                End If
            End If
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' F1 opens whatever location AdminAPI returns, using the shell's default handler.
    ''' </summary>
    Private Sub Help_Requested(sender As Object, hlpevent As HelpEventArgs) Handles Me.HelpRequested
        Try
            System.Diagnostics.Process.Start(AdminAPI.GetHelpLocation())
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

End Class
