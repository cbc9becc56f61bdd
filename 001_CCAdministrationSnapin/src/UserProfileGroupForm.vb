' Provides a Windows Forms dialog for editing a user profile group: its name, description, active
' flag, schedule and member agents. Callers set UserProfileGroup and IsNew before showing it.
' Shown copies the group into the controls, sorts agents into member and non-member lists, loads
' the schedule and then applies the administrator's permissions. Saving writes the control values
' back into the same group object and sends it through Request_Admin_Save_AgentProfile. The
' _cancelClicked flag, set by both buttons, decides whether FormClosing asks the user to save.
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports System.ComponentModel
Imports VellaTo.GeneralDefinitions
Imports System.Drawing.Printing
Imports System.Globalization
Imports VellaTo
Imports myCCControls
Imports wellevex.Messaging.GeneralDefinitions
Imports wellevex.Localization
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraScheduler
Imports System.IO
Imports System.Timers
Imports OEMSettings.ProjectSpecifics
Imports DevExpress.XtraReports.Localization
Imports DevExpress.LookAndFeel
Imports CCAdministrationShared.SharedFunctions

Public Class UserProfileGroupForm
    ''' <summary>
    ''' Backing store for UserProfileGroup. SaveUserProfileGroup edits this object in place, and the
    ''' same object is then sent to the API.
    ''' </summary>
    Dim _agentProfile As New Struct_UserProfileGroup
    Dim _hasChanges As Boolean
    ''' <summary>
    ''' Set by both buttons before they call Close, so FormClosing skips the save prompt. Closing
    ''' the form any other way leaves it False and shows the prompt.
    ''' </summary>
    Dim _cancelClicked As Boolean
    ''' <summary>
    ''' Public mirror of _hasChanges. The description handlers set both flags, and Load and Shown
    ''' reset both.
    ''' </summary>
    Public Changed As Boolean

    Private WithEvents _adminApi As wellevex.AdminAPI

    Private Sub ApplyProfile()
        Try
            ' The permission changes are queued onto the form's thread. Errors inside the queued
            ' work are logged on their own, because the outer Try only sees errors from queuing
            ' it.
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

    Private Sub _ApplyProfile()
        Try
            ' A root administrator gets full calendar rights, and no per-element permission is
            ' checked.
            If _adminApi.LoggedinAdministrator.IsRootAdmin Then
                Calendar.Permissions = New VellaTo.Permissions.Permission With {.Permission = VellaTo.Permissions.Base.Permission.Full}
            Else

                ' With Full rights on Agent_ProfileConfiguration, the form's control states are
                ' left unchanged. Only the calendar permission is set before returning.
                If _adminApi.LoggedinAdministrator.PermissionProfile(VellaTo.Permissions.Base.General_PermissionElement.Agent_ProfileConfiguration) = VellaTo.Permissions.Base.Permission.Full Then
                    Calendar.Permissions = New VellaTo.Permissions.Permission With {.Permission = Permissions.Base.Permission.Full}
                    Exit Sub

                Else
                    ' For any level below Full, the whole form is first set to that permission
                    ' level.
                    CTRHelpers.SetControlState(Me, _adminApi.LoggedinAdministrator.PermissionProfile(VellaTo.Permissions.Base.General_PermissionElement.Agent_ProfileConfiguration).Permission)
                    If _adminApi.LoggedinAdministrator.PermissionProfile(VellaTo.Permissions.Base.General_PermissionElement.Agent_ProfileConfiguration) = VellaTo.Permissions.Base.Permission.Read Then
                        BTNCancel.Enabled = True
                        BTNSave.Enabled = False
                        ' In read-only mode, Save is turned off and Cancel stays usable. The
                        ' calendar control is re-enabled so it can still be browsed, while its own
                        ' Permissions property carries the read level.
                        CTRHelpers.SetControlState(Calendar, Permissions.Base.Permission.Full)
                        Calendar.Permissions = _adminApi.LoggedinAdministrator.PermissionProfile(VellaTo.Permissions.Base.General_PermissionElement.Agent_ProfileConfiguration)

                    End If
                End If

            End If

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Public Property UserProfileGroup() As Struct_UserProfileGroup
        Get
            Return _agentProfile
        End Get
        Set(ByVal Value As Struct_UserProfileGroup)
            _agentProfile = Value
        End Set
    End Property

    ''' <summary>
    ''' Marks a group that has not been saved yet. It picks the create wording in the close prompt,
    ''' forces ID to 0 on save and gives the name box a default text.
    ''' </summary>
    Public IsNew As Boolean

    Private Sub AgentProfileForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Drops the form's reference to the API once the window has closed.
        _adminApi = Nothing
    End Sub

    Private Sub AgentProfileForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Try
            ' Runs only when the form is closed other than through Save or Cancel, for example
            ' with the title-bar close button.
            If _cancelClicked = False Then
                BeginInvokeIfRequired(Me, Sub()
                                              Try
                                                  Dim saveForm As New SaveForm(_adminApi)
                                                  If IsNew Then
                                                      saveForm.InfoText.Text = Localizer.Localize("AgentProfileCreate") & Environment.NewLine & NameValue.Text
                                                  Else
                                                      saveForm.InfoText.Text = Localizer.Localize("AgentProfileSave") & Environment.NewLine & NameValue.Text
                                                  End If

                                                  saveForm.Text = Localizer.Localize("AgentProfileSave")

                                                  ' No closes without saving, OK saves and then
                                                  ' closes, and Abort keeps the form open. Any other
                                                  ' result leaves e.Cancel unchanged.
                                                  Select Case CCAdministrationShared.SharedFunctions.ShowDialog(saveForm)

                                                      Case Windows.Forms.DialogResult.No
                                                          e.Cancel = False

                                                      Case Windows.Forms.DialogResult.OK
                                                          SaveUserProfileGroup()

                                                      Case Windows.Forms.DialogResult.Abort
                                                          e.Cancel = True
                                                  End Select
                                              Catch ex As Exception
                                                  GeneralTrace.Trace.Error(ex)
                                              End Try
                                          End Sub)
            End If

        Catch ex As Exception
            AdminTrace.Error(ex)
        Finally
            ' Runs after the prompt logic, and the form is disposed unless e.Cancel is True at
            ' that point.
            If Not e.Cancel Then Me.Dispose()
        End Try
    End Sub


    Private Sub SaveUserProfileGroup()

        Try


            Dim _struct As Struct_UserProfileGroup
            ' _struct is a second reference to the same object, not a copy: the IsNot Nothing test
            ' on UserProfileGroup only compiles for a reference type. The assignments below
            ' therefore change UserProfileGroup directly.
            _struct = UserProfileGroup
            ' A new group is sent with ID 0.
            If IsNew Then _struct.ID = 0
            _struct.Name = NameValue.Text
            _struct.Description = DescriptionValue.Text
            _struct.Calendar = Calendar.Schedule
            _struct.Active = ActiveCB.Checked
            ' Builds a comma-separated list of agent IDs from the right-hand list and replaces
            ' any value Agents already holds. For example, agents 3 and 7 give "3,7,".
            _struct.Agents = String.Empty
            For Each agent As Struct_Agent In DragDrop_AgentList.SelectedElements.Items
                _struct.Agents = _struct.Agents & agent.ID & ","
            Next
            ' An empty string equals Nothing in VB, so a group with no agents keeps Agents as
            ' String.Empty.
            If _struct.Agents <> Nothing Then
                If _struct.Agents.Length > 1 Then
                    ' Removes the trailing comma, so "3,7," becomes "3,7" and "5," becomes "5".
                    _struct.Agents = Mid(_struct.Agents, 1, _struct.Agents.Length - 1)
                End If

            End If

            ' Clears only the local reference. The edited values stay on UserProfileGroup, which
            ' is what gets sent.
            _struct = Nothing

            _adminApi.Request_Admin_Save_AgentProfile(UserProfileGroup)

        Catch ex As Exception
            AdminTrace.Error(ex)
            ' Rethrows after logging. BTNSave_Click then skips closing, and the form stays open
            ' with the user's edits.
            Throw
        End Try

    End Sub


    Private Sub AgentProfileForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try
            If IsNew Then
                Text = Localizer.Localize("AgentProfile")
            Else
                Text = Localizer.Localize("AgentProfile") & ": " & UserProfileGroup.Name
            End If
            BTNCancel.Text = Localizer.Localize(BTNCancel)
            BTNSave.Text = Localizer.Localize("BTNSave")

            ' A new group starts with the localized default name. An existing group shows its
            ' stored name, description and active state.
            If IsNew Then
                NameValue.Text = Localizer.Localize("AgentProfile")
            Else
                NameValue.Text = UserProfileGroup.Name
            End If

            With UserProfileGroup
                If Not IsNew Then
                    ActiveCB.Checked = .Active
                    DescriptionValue.Text = .Description
                    NameValue.Text = .Name
                End If
            End With


            UpdateAgents()
            UpdateSchedule()
        Catch ex As Exception
            AdminTrace.Error(ex)
        Finally
            ' Filling the controls above raises DescriptionValue.TextChanged, which marks the form
            ' as changed. Resetting the flags here means a freshly opened form counts as
            ' unchanged.
            _hasChanges = False
            Changed = False
        End Try
        ' Called after the controls are filled, so the permission-based enabling and disabling
        ' applies to the loaded data.
        ApplyProfile()
    End Sub

    Private Sub UpdateAgents()
        Try
            DragDrop_AgentList.SuspendLayout()
            DragDrop_AgentList.AvailableElements.Items.Clear()
            DragDrop_AgentList.SelectedElements.Items.Clear()
            ' Both lists are cleared first, so with no agent list from the API the control stays
            ' empty.
            If _adminApi.Agents IsNot Nothing Then
                Dim groupedAgents As New List(Of Struct_Agent)
                Dim noneGroupedAgents As New List(Of Struct_Agent)

                For Each agent As Struct_Agent In _adminApi.Agents
                    ' An agent is a member when its comma-separated ProfileGroups contains this
                    ' group's ID. For example, "2,5" with group ID 5 puts the agent in the
                    ' selected list. And evaluates both sides, and an empty or Nothing
                    ' ProfileGroups sends the agent to the available list.
                    If Not agent.ProfileGroups = String.Empty And UserProfileGroup IsNot Nothing Then
                        Dim profiles() As String = agent.ProfileGroups.Split(",")
                        Dim isMember As Boolean = False
                        For Each item As String In profiles
                            ' Each entry is converted to Integer. A non-numeric entry throws out
                            ' of the loop before either AddRange runs, so both lists stay empty.
                            Dim availableProfile As Integer = item
                            If availableProfile = UserProfileGroup.ID Then
                                isMember = True
                            End If
                        Next
                        If isMember Then
                            groupedAgents.Add(agent)
                        Else
                            noneGroupedAgents.Add(agent)
                        End If
                    Else
                        noneGroupedAgents.Add(agent)
                    End If
                Next
                'Update Grouped Agents
                DragDrop_AgentList.SelectedElements.Items.AddRange(groupedAgents.ToArray)
                ' Non-members fill the left-hand list. SaveUserProfileGroup reads membership back
                ' from the selected list only.
                DragDrop_AgentList.AvailableElements.Items.AddRange(noneGroupedAgents.ToArray)
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        Finally
            DragDrop_AgentList.ResumeLayout()
        End Try
    End Sub

    Public Sub New(ByVal AdminAPI As wellevex.AdminAPI)
        MyBase.New()

        Try
            ' The API is stored before InitializeComponent and SetUI run. The calendar also gets
            ' the API and culture before the form is shown.
            _adminApi = AdminAPI
            InitializeComponent()
            SetUI()
            Calendar.Culture = GeneralFunctions.CurrentCulture
            Calendar.API = _adminApi
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub BTNSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNSave.Click
        Try
            SaveUserProfileGroup()
            ' Set only after the save succeeds, so the Close below does not prompt a second time.
            _cancelClicked = True
            _hasChanges = False
            Me.Close()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        Try
            ' Skips the save prompt in FormClosing, so any edits are discarded.
            _cancelClicked = True
            Me.Close()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub AgentProfileForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Clears both change flags as the form loads.
            _hasChanges = False
            Changed = False
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub Description_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DescriptionValue.Validated
        Try
            _hasChanges = True
            Changed = True
            ' Builds the title from the stored group name, whereas the TextChanged handler below
            ' uses the current text in NameValue.
            Text = Localizer.Localize("AgentProfile") & ": " & UserProfileGroup.Name
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub


    Private Sub Description_EditControl_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DescriptionValue.TextChanged
        Try
            _hasChanges = True
            Changed = True
            Text = Localizer.Localize("AgentProfile") & ": " & NameValue.Text

        Catch ex As Exception
            AdminTrace.Error(ex)

        End Try
    End Sub


#Region "Initialize UI"
    Private Sub SetUI()
        Try
            ' Uses the same queue-and-log pattern as ApplyProfile.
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
            'TabControl
            BasicDataTAB.Text = Localizer.Localize("General")
            CalendarTAB.Text = Localizer.Localize("Schedule")
            MembersTAB.Text = Localizer.Localize("Agents")
            BTNCancel.Text = Localizer.Localize(BTNCancel)
            BTNSave.Text = Localizer.Localize("BTNSave")
            DragDrop_AgentList.AvailableElementsHeader.Text = Localizer.Localize("AllAgents")
            DragDrop_AgentList.SelectedElementsHeader.Text = Localizer.Localize("GroupAgents")

            ActiveCB.Text = Localizer.Localize("Active")
            NameLabel.Text = Localizer.Localize("Name")

            DescriptionLabel.Text = Localizer.Localize("Description")

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
#End Region


    Private Sub UpdateSchedule()
        Try
            If UserProfileGroup IsNot Nothing Then
                ' The schedule is replaced only when the calendar control already holds one.
                ' Otherwise the calendar keeps whatever it had.
                If Calendar.Schedule IsNot Nothing Then
                    If UserProfileGroup Is Nothing OrElse UserProfileGroup.Calendar Is Nothing Then
                        ' A group without a stored calendar gets a new empty schedule created with
                        ' the local time zone's ID.
                        Calendar.Schedule = New RentaRen.RentaRen(Of Struct_AgentProfile)(TimeZoneInfo.Local.Id)
                    Else
                        Calendar.Schedule = UserProfileGroup.Calendar
                    End If
                    Calendar.Culture = VellaTo.GeneralFunctions.CurrentCulture
                End If
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Function CultureFinder() As List(Of CultureInfoItem)
        Dim cultures As New List(Of CultureInfoItem)
        Try
            ' Builds a culture item for each supported language and leaves out the invariant
            ' culture. A language that fails to build a CultureInfoItem is logged and skipped, so
            ' the rest of the list is still returned.
            For Each language In ProjectConstants.SupportedLanguages
                Try

                    Dim item As CultureInfoItem = New CultureInfoItem(language)
                    If item.IsInvariant = False Then cultures.Add(item)
                Catch ex As Exception
                    AdminTrace.Error(language, " not a valid culture", ex)
                End Try
            Next
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
        Return cultures
    End Function

    'Handle the online help to invoke the needed help file
    Private Sub Help_Requested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        Try
            ' Opens whatever location the API returns as help, using the shell's default handler
            ' for it.
            System.Diagnostics.Process.Start(_adminApi.GetHelpLocation)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

End Class
