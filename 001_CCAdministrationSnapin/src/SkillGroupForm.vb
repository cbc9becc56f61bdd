' Edits one skill group's name, description, active flag, opening-hours schedule and member
' agents, then sends them to the admin API in one save request. On Shown the form fills its fields
' from SkillGroup, splits AdminAPI.Agents into member and non-member lists, applies the
' administrator's permission profile, and loads the schedule. If skills or skill qualifications
' are missing, it closes itself instead. Saving appends the group ID to each selected agent's
' comma-separated SkillGroups list where absent, then sends the group with those agents keyed by
' ID. CancelClicked decides whether closing asks to save first, and UI work is pushed onto the
' form's thread through BeginInvokeIfRequired.
Imports DevExpress.XtraEditors
Imports VellaTo.GeneralFunctions
Imports VellaTo.GeneralDefinitions
Imports VellaTo.Permissions.Base
Imports VellaTo.ControlExtensions
Imports CCAdministrationShared.SharedFunctions
Imports wellevex.Localization.Localizer
Imports VellaTo.GeneralTrace
Imports RentaRen

Public Class SkillGroupForm
    Public IsNew As Boolean = False
    ''' <summary>
    ''' Set by the caller before the form is shown; it may be Nothing, which Shown, UpdateAgents and
    ''' UpdateSchedule check for. FormClosed clears it.
    ''' </summary>
    Public SkillGroup As Struct_SkillGroup
    Private HasChanges As Boolean = False
    ''' <summary>
    ''' When False, FormClosing shows the save prompt; the Save and Cancel buttons and the
    ''' missing-skills path set it to True so the form closes without asking.
    ''' </summary>
    Private CancelClicked As Boolean = False
    ''' <summary>
    ''' Created once in the constructor and reused by UpdateSchedule; its Visible state keeps the
    ''' missing-skills message from being queued twice.
    ''' </summary>
    Private Info As InfoForm
    Private WithEvents AdminAPI As wellevex.AdminAPI

#Region "Form"

    ''' <summary>
    ''' Runs _SetUI on the form's thread; errors inside the delegate are traced there, because the
    ''' outer Catch only sees errors from queuing it.
    ''' </summary>
    Private Sub SetUI()
        Try
            BeginInvokeIfRequired(Me, Sub()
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
            GeneralTAB.Text = Localize("General")
            ScheduleTAB.Text = Localize("Schedule")
            AgentsTAB.Text = Localize("Agents")
            NameLabel.Text = Localize("Name")
            DescriptionLabel.Text = Localize("Description")
            ActiveCB.Text = Localize("Active")
            BTNSave.Text = Localize("BTNSave")
            BTNCancel.Text = Localize(BTNCancel)

            DragDrop_AgentList.AvailableElementsHeader.Text = Localize("Agents")
            DragDrop_AgentList.SelectedElementsHeader.Text = Localize("GroupAgents")
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the controls into SkillGroup and sends it with the selected agents. Any error is
    ''' traced and rethrown, so BTNSave_Click skips Close and FormClosing cancels the close.
    ''' </summary>
    Private Sub SaveConfig()
        Try
            ' A new group gets a fresh object here, so nothing set on SkillGroup before the form
            ' opened is carried into the save.
            If IsNew Then SkillGroup = New Struct_SkillGroup
            With SkillGroup
                .Name = NameValue.Text
                .Description = DescriptionValue.Text
                .Active = ActiveCB.Checked
                .Calendar = Me.OpenHourCalendar.Schedule
            End With

            Dim agents As New Dictionary(Of Long, Struct_Agent)

            ' Only agents in the selected list are sent, and each one sent carries the group ID in
            ' its SkillGroups list.
            For Each Agent As Struct_Agent In DragDrop_AgentList.SelectedElements.Items
                Dim hasGroup As Boolean = False

                ' Entries are compared as whole integers, so for ID 7 the list "3,17" has no match
                ' while "3,7" does.
                Dim start = Agent.SkillGroups.Split(Convert.ToChar(","))
                For Each entry In start
                    Dim id As Integer
                    If Integer.TryParse(entry, id) Then
                        If id = SkillGroup.ID Then
                            hasGroup = True
                            Exit For
                        End If
                    End If
                Next

                ' Appends without a leading comma on an empty list: for ID 12, "" becomes "12" and
                ' "3,7" becomes "3,7,12".
                If Not hasGroup Then
                    If Agent.SkillGroups = String.Empty Then
                        Agent.SkillGroups &= SkillGroup.ID
                    Else
                        Agent.SkillGroups += "," & SkillGroup.ID
                    End If
                End If

                ' A repeated agent ID throws here. The Catch below then traces and rethrows it,
                ' so no save request is sent and the form stays open.
                agents.Add(Agent.ID, Agent)
            Next

            AdminAPI.Request_Admin_Save_SkillGroup(SkillGroup, agents)
        Catch ex As Exception
            AdminTrace.Error(ex)
            Throw
        End Try
    End Sub

    Private Sub SkillGroupConfigurationForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' Assigning Nothing to the WithEvents field also detaches any handlers bound to
            ' AdminAPI events.
            AdminAPI = Nothing
            SkillGroup = Nothing
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub SkillGroupConfigurationForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Any close not started by the buttons or the missing-skills path, such as the
            ' window's close box, asks whether to save first.
            If Me.CancelClicked = False Then
                Dim save As New SaveForm(AdminAPI)
                save.InfoText.Text = Localize("SaveSkillGroup") & System.Environment.NewLine & Me.NameValue.Text
                save.Text = Localize("SaveSkillGroup")
                ' Cancel keeps the form open, OK saves and closes, and any other result closes
                ' without saving.
                Select Case CCAdministrationShared.SharedFunctions.ShowDialog(save)
                    Case System.Windows.Forms.DialogResult.Cancel
                        e.Cancel = True
                    Case System.Windows.Forms.DialogResult.OK
                        SaveConfig()
                    Case Else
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

    ''' <summary>
    ''' The order matters: fields are filled before UpdateAgents and ApplyProfile, and
    ''' UpdateSchedule runs last because it may queue a close.
    ''' </summary>
    Private Sub SkillGroupConfigurationForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            SetUI()


            ' A new group cannot have agents assigned yet, so the Agents tab is disabled and the
            ' name defaults to the localized caption.
            If Me.IsNew Then
                Me.AgentsTAB.Enabled = False
                Me.Text = Localize("SkillGroup")
                Me.NameValue.Text = Me.Text
            Else
                Me.AgentsTAB.Enabled = True
                Me.Text = Localize("SkillGroup") & ": " & SkillGroup.Name
            End If

            ' Setting NameValue.Text fires its TextChanged handler, so the caption set above is
            ' replaced by "SkillGroups: " plus the name whenever the text changes.
            If Not SkillGroup Is Nothing Then
                With SkillGroup
                    ActiveCB.Checked = .Active
                    DescriptionValue.Text = .Description
                    NameValue.Text = .Name
                End With
            End If

            UpdateAgents()
            NameValue.Focus()
            ApplyProfile()
            UpdateSchedule()

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

#End Region

#Region "Permissions"
    Private Sub ApplyProfile()
        Try
            BeginInvokeIfRequired(Me, Sub()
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
    ''' <summary>
    ''' With full permission only the calendar needs its permission set. Otherwise every control on
    ''' the form takes the profile's state, and the calendar is then reset to Full as a control
    ''' while receiving the real permission object.
    ''' </summary>
    Private Sub _ApplyProfile()
        Try
            If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Skill_GroupConfiguration) = VellaTo.Permissions.Base.Permission.Full Then
                Me.OpenHourCalendar.Permissions = New VellaTo.Permissions.Permission With {.Permission = VellaTo.Permissions.Base.Permission.Full}
            Else
                CTRHelpers.SetControlState(Me, AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Skill_GroupConfiguration).Permission)
                CTRHelpers.SetControlState(Me.OpenHourCalendar, VellaTo.Permissions.Base.Permission.Full)
                Me.OpenHourCalendar.Permissions = AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Skill_GroupConfiguration)

                ' Re-enabled after the form-wide state change so a restricted administrator can
                ' still leave the form.
                Me.BTNCancel.Enabled = True
            End If

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub SetControlState(CTR As Control)
        Try
            BeginInvokeIfRequired(Me, Sub()
                                          Try
                                              _SetControlState(CTR)
                                          Catch ex As Exception
                                              AdminTrace.Error(ex)
                                          End Try
                                      End Sub)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Read permission disables the control and None hides it; any other level leaves the control
    ''' unchanged.
    ''' </summary>
    Private Sub _SetControlState(CTR As Control)
        Try
            If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Skill_GroupConfiguration) = VellaTo.Permissions.Base.Permission.Read Then
                If CTR.GetType Is GetType(TextEdit) Then
                    CType(CTR, TextEdit).Enabled = False
                Else
                    CTR.Enabled = False
                End If
            End If

            If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Skill_GroupConfiguration) = VellaTo.Permissions.Base.Permission.None Then
                CTR.Visible = False
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
#End Region

#Region "Constructors"

    'Serververbindung Initialisieren 
    Public Sub New(server As wellevex.AdminAPI)

        ' Errors here are only traced, so the form can still be created with AdminAPI, Info or the
        ' calendar settings unset.
        Try
            ' This call is required by the designer.
            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.
            Me.AdminAPI = server
            Me.Info = New InfoForm(Me.AdminAPI, 300)

            Me.OpenHourCalendar.Culture = CurrentCulture
            Me.OpenHourCalendar.API = Me.AdminAPI

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

#End Region

#Region "Controls"
    ''' <summary>
    ''' Setting CancelClicked before Close stops FormClosing from asking to save a second time; if
    ''' SaveConfig throws, Close is never reached.
    ''' </summary>
    Private Sub BTNSave_Click(sender As Object, e As EventArgs) Handles BTNSave.Click
        Try
            SaveConfig()
            HasChanges = False
            CancelClicked = True
            Me.Close()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Closes without the save prompt and without saving.
    ''' </summary>
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Try
            CancelClicked = True
            Me.Close()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the window caption in step with the name being typed.
    ''' </summary>
    Private Sub NameEB_EditControl_TextChanged(sender As Object, e As EventArgs) Handles NameValue.TextChanged
        Try
            Me.Text = Localize("SkillGroups") & ": " & NameValue.Text
            HasChanges = True
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub DescriptionEB_EditControl_TextChanged(sender As Object, e As EventArgs) Handles DescriptionValue.TextChanged
        HasChanges = True
    End Sub

    Private Sub ActiveCB_CheckedChanged(sender As Object, e As EventArgs) Handles ActiveCB.CheckedChanged
        HasChanges = True
    End Sub

    ''' <summary>
    ''' The calendar has no change event here, so validating it counts as a change.
    ''' </summary>
    Private Sub OpenHourCalendar_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles OpenHourCalendar.Validating
        HasChanges = True
    End Sub

#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Only does something when both skills and skill qualifications are loaded. A new group, or
    ''' one with no calendar, gets an empty schedule in the local time zone; otherwise the group's
    ''' own calendar is shown.
    ''' </summary>
    Private Sub UpdateSchedule()
        Try
            If Not AdminAPI.GetFilteredSkills(False, False) Is Nothing AndAlso Not AdminAPI.SkillQualifications Is Nothing Then
                ' The schedule is replaced only when the calendar already holds one; if it is
                ' Nothing it is left as is.
                If Not Me.OpenHourCalendar.Schedule Is Nothing Then
                    If Me.SkillGroup Is Nothing OrElse Me.SkillGroup.Calendar Is Nothing Then
                        Me.OpenHourCalendar.Schedule = New RentaRen.RentaRen(Of Dictionary(Of Integer, Struct_SkillQualificationEntry))(TimeZoneInfo.Local.Id)
                    Else
                        Me.OpenHourCalendar.Schedule = Me.SkillGroup.Calendar
                    End If
                End If
            Else
                ' Shows the missing-data message once as a dialog, then closes with CancelClicked
                ' set so no save prompt follows.
                If Not Me.Info.Visible Then
                    BeginInvokeIfRequired(Me, Sub()
                                                  Try
                                                      Me.Info.Text = Localize("Skills")
                                                      Me.Info.InfoText.Text = Localize("SkillOrSkillQualificationMissing")
                                                      CCAdministrationShared.SharedFunctions.ShowDialog(Me.Info)
                                                      Me.CancelClicked = True
                                                      Me.Close()
                                                  Catch ex As Exception
                                                      VellaTo.GeneralTrace.Trace.Error(ex)
                                                  End Try
                                              End Sub)
                End If
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Also handles BTNCancel.Click but does not set CancelClicked, so whether FormClosing prompts
    ''' depends on the flag's value when this runs.
    ''' </summary>
    Private Sub BTNCancel_Click_1(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Try
            Me.Close()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds both agent lists from AdminAPI.Agents. An agent goes to Selected when its
    ''' SkillGroups list contains this group's ID, otherwise to Available.
    ''' </summary>
    Private Sub UpdateAgents()
        Try
            ' Layout is suspended while both lists are cleared and refilled; the Finally resumes
            ' it even when loading fails.
            DragDrop_AgentList.SuspendLayout()
            DragDrop_AgentList.SelectedElements.Items.Clear()
            DragDrop_AgentList.AvailableElements.Items.Clear()

            If Not AdminAPI.Agents Is Nothing Then
                Dim Selected As New List(Of Struct_Agent)
                Dim Available As New List(Of Struct_Agent)

                For Each Agent As Struct_Agent In AdminAPI.Agents
                    Dim added As Boolean = False

                    ' Agents with an empty SkillGroups list, and all agents when there is no
                    ' SkillGroup, go straight to Available.
                    If Agent.SkillGroups.Length > 0 And Not SkillGroup Is Nothing Then
                        Try

                            ' Each entry is converted to Integer. Entries that are not numbers are
                            ' skipped. A repeated matching ID adds the agent to Selected more than
                            ' once.
                            For Each entry As String In Agent.SkillGroups.Split(Convert.ToChar(","))
                                Dim SkillgroupID As Integer
                                If Integer.TryParse(entry, SkillgroupID) AndAlso SkillgroupID = SkillGroup.ID Then
                                    Selected.Add(Agent)
                                    added = True
                                End If
                            Next

                            ' An error for one agent is traced and the loop moves on to the next.
                            If added = False Then Available.Add(Agent)
                        Catch ex As Exception
                            AdminTrace.Error(ex)
                        End Try
                    Else
                        Available.Add(Agent)
                    End If
                Next

                ' Items are added in one call per list after the loop rather than one at a time.
                DragDrop_AgentList.SelectedElements.Items.AddRange(Selected.ToArray)
                DragDrop_AgentList.AvailableElements.Items.AddRange(Available.ToArray)
            End If

        Catch ex As Exception
            AdminTrace.Error(ex)
        Finally
            DragDrop_AgentList.ResumeLayout()
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Opens the help location reported by AdminAPI with the system's default handler.
    ''' </summary>
    Private Sub Help_Requested(sender As Object, hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        Try
            System.Diagnostics.Process.Start(AdminAPI.GetHelpLocation)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

End Class
