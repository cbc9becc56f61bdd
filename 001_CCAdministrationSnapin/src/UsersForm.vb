' Edits one agent received through a wellevex AdminAPI. Assigning Agent fills the checkboxes, the
' profile control and the skill and language editors, and asks the server for the agent's greeting
' files. The AdminAPI.AgentGreetingFilesReceived handler turns that reply into a table with one
' row per skill and one column per language, which the grid shows and edits. Saving, either with
' the Save button or from the prompt that FormClosing shows, copies the editors and the table back
' into the Agent object. It then sends the greeting files and after them the agent record.
' CancelClicked lets a button-driven close skip that prompt.
Imports wellevex.Localization.Localizer
Imports wellevex.Messaging.MessageBase
Imports wellevex.Client
Imports wellevex.Serializer
Imports System.ComponentModel
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports CCAdministrationShared.SharedFunctions
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports VellaTo.Permissions.Base

Public Class UsersForm
    ''' <summary>
    ''' Declared WithEvents so that AdminAPI_AgentGreetingFilesReceived is attached. The constructor
    ''' sets it, and FormClosed sets it to Nothing, which also detaches the handler.
    ''' </summary>
    Private WithEvents AdminAPI As wellevex.AdminAPI
    Private m_Agent As Struct_Agent
    Private WithEvents MyLanguageContext As New ContextMenu
    Private WithEvents MySkillContext As New ContextMenu
    Private WithEvents MenuItem As MenuItem
    Public PhoneCallStatistics As New DataTable
    Private IsClosed As Boolean = False
    Private HasChanges As Boolean = False
    ''' <summary>
    ''' Set by both the Save and the Cancel button, so that FormClosing does not ask a second time
    ''' whether to save.
    ''' </summary>
    Private CancelClicked As Boolean = False
    ''' <summary>
    ''' Has one row per skill, a "Skill" column, and one AudioFile column for each language, keyed
    ''' by language name. AdminAPI_AgentGreetingFilesReceived builds it, GreetingsGrid shows it, and
    ''' SaveData reads it back.
    ''' </summary>
    Private ReadOnly _greetingsTable As New DataTable
    ''' <summary>
    ''' The setter always stores the value. It queues the refresh and the greeting request only when
    ''' AdminAPI and the new agent are both set, so assigning Nothing only clears the field.
    ''' </summary>
    Public Property Agent() As Struct_Agent
        Get
            Return m_Agent
        End Get
        Set(ByVal Value As Struct_Agent)
            m_Agent = Value
            Try
                If AdminAPI IsNot Nothing AndAlso Agent IsNot Nothing Then
                    Me.BeginInvokeIfRequired(
                        New Action(
                            Sub()
                                ' All four refresh steps share one Try, so if UpdateAgent throws,
                                ' the skill and language editors are left unrefreshed.
                                Try
                                    Me.Text = String.Format("{0}: {1}", Localize("Agent"), Agent.Name)
                                    UpdateAgent()
                                    SkillTableUpdate()
                                    LanguageTableUpdate()
                                Catch ex As Exception
                                    'ignore exception during each update
                                    GeneralTrace.Trace.[Error](ex)
                                End Try
                            End Sub))
                    ' The reply arrives later through AdminAPI_AgentGreetingFilesReceived. That
                    ' handler fills the greetings grid and then calls UpdateAgent again.
                    AdminAPI.Request_Admin_AgentGreetingFiles(Agent.ID)

                End If
            Catch ex As Exception
                GeneralTrace.Trace.[Error](ex)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Fills the read-only effective-skill editor. It uses the same skill list and qualifications
    ''' as the editable one, but gives every qualification type Permission.None. Its entries come
    ''' from Agent.EffectiveSkills rather than Agent.Skills.
    ''' </summary>
    Private Sub UpdateEffectiveSkillValues()
        Try
            'eff skills

            Dim dic_QualPermissions As New Dictionary(Of SkillQualificationType, Permission)
            For Each Q As SkillQualificationType In System.Enum.GetValues(GetType(SkillQualificationType))
                ' Undefined gets no permission entry, so the dictionary holds every other value of
                ' the enum.
                If Q = SkillQualificationType.Undefined Then Continue For 'don't add none 
                dic_QualPermissions.Add(Q, Permission.None)
            Next
            Me.EffectiveSkillSetCreator.SkillQualificationPermissions = dic_QualPermissions
            Me.EffectiveSkillSetCreator.Skills = AdminAPI.GetFilteredSkills(False, False)
            Me.EffectiveSkillSetCreator.Qualifications = AdminAPI.SkillQualifications
            EffectiveSkillSetCreator.SkillQualificationEntries = Agent.EffectiveSkills
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Language counterpart of UpdateEffectiveSkillValues. It sets Permission.None and loads
    ''' Agent.EffectiveLanguages, so the editor only displays them.
    ''' </summary>
    Private Sub UpdateEffectiveLanguageValues()
        Try
            ''effective languagess
            Me.EffectiveLanguageSetCreator.Permission.Permission = Permission.None
            Me.EffectiveLanguageSetCreator.Languages = AdminAPI.GetAllLanguages()
            Me.EffectiveLanguageSetCreator.Qualifications = AdminAPI.LanguageQualifications
            EffectiveLanguageSetCreator.LanguageQualificationEntries = Agent.EffectiveLanguages

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the editable skill editor with Full permission on every defined qualification type and
    ''' fills it from Agent.Skills. It then refreshes the effective editor, so the two always show
    ''' the same skill list and qualifications.
    ''' </summary>
    Private Sub SkillTableUpdate()
        Try
            ''update skills
            With SkillSetCreator
                Dim dic_QualPermissions As New Dictionary(Of SkillQualificationType, Permission)
                For Each Q As SkillQualificationType In System.Enum.GetValues(GetType(SkillQualificationType))
                    If Q = SkillQualificationType.Undefined Then Continue For 'don't add none 
                    dic_QualPermissions.Add(Q, Permission.Full)
                Next
                .SkillQualificationPermissions = dic_QualPermissions
                ' The (False, False) arguments differ from the (False, True) that the greetings
                ' table uses, so the rows of the grid need not match this editor's skills.
                .Skills = AdminAPI.GetFilteredSkills(False, False)
                .Qualifications = AdminAPI.SkillQualifications
                .SkillQualificationEntries = Agent.Skills
            End With
            UpdateEffectiveSkillValues()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the editable language editor with Full permission from Agent.Languages, then refreshes
    ''' the read-only effective-language editor.
    ''' </summary>
    Private Sub LanguageTableUpdate()
        Try
            ''update language
            With LanguageSetCreator
                .Permission = New Permissions.Permission With {.Permission = Permission.Full}

                .Languages = AdminAPI.GetAllLanguages
                .Qualifications = AdminAPI.LanguageQualifications
                .LanguageQualificationEntries = Agent.Languages
            End With
            UpdateEffectiveLanguageValues()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the logged-in administrator's Agent_Configuration permission to the form. With Full
    ''' nothing is touched. Otherwise the whole form gets that level first, and then Cancel, the
    ''' effective-permissions checkbox and the profile control are set back to Full. This way, for
    ''' example, an administrator with Read can still look at effective permissions and leave the
    ''' form.
    ''' </summary>
    Private Sub ApplyProfile()
        Try
            If Me.AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Agent_Configuration) = Permission.Full Then Exit Sub
            SetControlState(Me, AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Agent_Configuration).Permission)
            SetControlState(BTNCancel, Permission.Full)
            SetControlState(ShowEffectivePermissionsCB, Permission.Full)
            SetControlState(Profile, Permission.Full)

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Hands the caption localization to _SetUI through BeginInvokeIfRequired. Errors inside the
    ''' delegate are logged there, because the outer Try does not see them.
    ''' </summary>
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

    ''' <summary>
    ''' Sets the localized captions of the tabs, checkboxes and buttons.
    ''' </summary>
    Private Sub _SetUI()
        Try
            Me.FilesTabPage.Text = Localize(Me.FilesTabPage)
            Me.AnswerRequestsCB.Text = Localize("AnswerRequests")
            Me.ShowEffectivePermissionsCB.Text = Localize("ShowEffectivePermissions")
            Me.ForceSkillLanguageCB.Text = Localize("ForceSkillLanguageChange")
            Me.ProfileTAB.Text = Localize("Config")
            Me.EffSkillLBL.Text = Localize("EffectiveSkills")
            Me.EffLanguageLBL.Text = Localize("EffectiveLanguages")
            Me.TimeStatisticsTAB.Text = Localize("AgentAgentStatisticsE")
            Me.BTNCancel.Text = Localize(Me.BTNCancel)
            Me.BTNSave.Text = Localize("BTNSave")
            Me.StatusTAB.Text = Localize("AgentStatusGB")
            Me.ActivatedCB.Text = Localize("AgentActivatedCB")
            ' ProfileTAB.Text was already set above, so this later "Permissions" caption is the
            ' one that stays.
            Me.ProfileTAB.Text = Localize("Permissions")
            Me.LanguagesTAB.Text = Localize("AgentLanguagesBand")
            Me.SkillsTAB.Text = Localize("AgentSkillsBand")
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Marks the form closed and disposes the base form in Finally, so disposal happens even if
    ''' setting the flag fails. FormClosing calls it after the OK and No answers of the save prompt.
    ''' </summary>
    Private Sub CloseMe()
        Try
            Try
                IsClosed = True
            Catch ex As Exception
                AdminTrace.Error(ex)
            End Try
        Finally
            MyBase.Dispose()
        End Try
    End Sub

    Private Sub AgentConfig_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' AdminAPI is cleared before Agent, so the Agent setter's guard fails and no refresh
            ' or greeting request is queued for a Nothing agent.
            AdminAPI = Nothing
            Agent = Nothing
            If MyLanguageContext IsNot Nothing Then
                MyLanguageContext.Dispose() : MyLanguageContext = Nothing
            End If
            If MySkillContext IsNot Nothing Then
                MySkillContext.Dispose() : MySkillContext = Nothing
            End If
            If MenuItem IsNot Nothing Then MenuItem.Dispose() : MenuItem = Nothing
            PhoneCallStatistics = Nothing
            ' The greetings table, the grid and the view are emptied and disposed here because the
            ' form itself is going away.
            _greetingsTable.Rows.Clear()
            _greetingsTable.Columns.Clear()
            _greetingsTable.Dispose()
            Me.GreetingsGrid.Dispose()
            Me.GreetingsView.Dispose()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the skill editor's entries, or Nothing after a logged error. SaveData assigns the
    ''' result straight to Agent.Skills.
    ''' </summary>
    Private Function GetSkills() As Dictionary(Of Integer, Struct_SkillQualificationEntry)
        Try
            Return SkillSetCreator.GetSkillQualificationEntries
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Same as GetSkills but for language entries, which go to Agent.Languages.
    ''' </summary>
    Private Function GetLanguages() As Dictionary(Of Integer, Struct_LanguageQualificationEntry)
        Try
            Return LanguageSetCreator.GetLanguageQualificationEntries
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Runs only for closes that did not come from the Save or Cancel buttons, such as the window's
    ''' close box. OK saves and then disposes, No disposes without saving, and Abort cancels the
    ''' close. Any other dialog result lets the close go ahead without CloseMe.
    ''' </summary>
    Private Sub AgentConfig_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If CancelClicked = False Then
                Dim SaveForm As New SaveForm(AdminAPI)
                ' The localized text carries a %A% placeholder, which is replaced by the agent's
                ' name.
                SaveForm.InfoText.Text = Localize("SaveAgentData").Replace("%A%", Agent.Name)
                Dim ret As DialogResult = CCAdministrationShared.SharedFunctions.ShowDialog(SaveForm)
                Select Case ret
                    Case Windows.Forms.DialogResult.OK
                        SaveData()
                        CloseMe()
                    Case Windows.Forms.DialogResult.Abort
                        e.Cancel = True
                    Case Windows.Forms.DialogResult.No
                        CloseMe()
                End Select
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes the permissions view and the two checkboxes from Agent. It then resets HasChanges
    ''' and applies the administrator's restrictions.
    ''' </summary>
    Public Sub UpdateAgent()
        Try
            UpdatePermissions()
            With Agent
                Me.ActivatedCB.Checked = .Active
                Me.AnswerRequestsCB.Checked = .AnswerAgentRequests
                ' Requires Agent.EffectiveAgentProfile to be set. If it is Nothing, the catch ends
                ' the method before HasChanges is reset and before ApplyProfile runs.
                Me.AnswerRequestsCB.Visible = .EffectiveAgentProfile.IsSupervisor
            End With
            ' Assigning ActivatedCB.Checked above can raise CheckedChanged, which sets HasChanges,
            ' so the flag is cleared only after loading.
            HasChanges = False

            ApplyProfile()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub ControlState(ByVal Control As Control, ByVal Enabled As Boolean)
        Try
            Me.BeginInvokeIfRequired(Sub()

                                         _ControlState(Control, Enabled)
                                     End Sub)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub _ControlState(ByVal Control As Control, ByVal Enabled As Boolean)
        Try
            For Each C As Control In Control.Controls
                C.Enabled = Enabled
            Next
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub UpdatePermissions()
        Try
            Me.BeginInvokeIfRequired(Sub()
                                         Try
                                             _UpdatePermissions()
                                         Catch ex As Exception
                                             AdminTrace.Error(ex)
                                         End Try
                                     End Sub)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' With the checkbox ticked, the profile control is read-only and shows the effective profile.
    ''' If the agent has no effective profile it falls back to Agent.Profile while staying
    ''' read-only. Unticked, it edits Agent.Profile with Full permission.
    ''' </summary>
    Private Sub _UpdatePermissions()
        Try
            If ShowEffectivePermissionsCB.Checked Then
                Profile.Permission = New Permissions.Permission With {.Permission = Permission.Read}
            Else
                Profile.Permission = New Permissions.Permission With {.Permission = Permission.Full}
            End If
            Profile.API = AdminAPI
            ' "And" evaluates both sides, so Agent must not be Nothing here even when the checkbox
            ' is clear.
            If ShowEffectivePermissionsCB.Checked And Agent.EffectiveAgentProfile IsNot Nothing Then
                Profile.AgentProfile = Agent.EffectiveAgentProfile
            Else
                Profile.AgentProfile = Agent.Profile
            End If

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub CultureFinder()
        Try
            Me.BeginInvokeIfRequired(Sub()
                                         Try
                                             _CultureFinder()
                                         Catch ex As Exception
                                             AdminTrace.Error(ex)
                                         End Try
                                     End Sub)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub _CultureFinder()
        Try
            Dim CIL As New List(Of CultureInfoItem)
            For Each s As String In OEMSettings.ProjectSpecifics.ProjectConstants.SupportedLanguages
                Try
                    Dim tryCII As New CultureInfoItem(s)
                    If tryCII.IsInvariant = False Then
                        CIL.Add(tryCII)
                    End If
                Catch ex As Exception
                    AdminTrace.Error(s, " not a valid culture", ex)
                End Try
            Next
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' CancelClicked is set before Close so FormClosing does not prompt again for data that was
    ''' just saved. If SaveData throws, the three lines after it are skipped.
    ''' </summary>
    Private Sub BTNSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNSave.Click
        Try
            SaveData()
            HasChanges = False
            CancelClicked = True
            Me.Close()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Closes without the save prompt, which discards any edits.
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
    ''' AdminAPI is assigned before InitializeComponent. The profile control is added to ProfileTAB
    ''' and docked to fill it.
    ''' </summary>
    Public Sub New(ByVal server As wellevex.AdminAPI)
        MyBase.New()
        Try
            AdminAPI = server
            InitializeComponent()
            CultureFinder()
            ' Stays hidden until AgentTABs_SelectedTabChanged selects one of the permission tabs.
            Me.ShowEffectivePermissionsCB.Visible = False
            ' The effective editors only display values, so their reset function is turned off.
            EffectiveSkillSetCreator.AllowReset = False
            EffectiveLanguageSetCreator.AllowReset = False
            Me.ProfileTAB.Controls.Add(Me.Profile)
            Me.Profile.Dock = DockStyle.Fill

        Catch ex As Exception
            AdminTrace.Error(ex)

        End Try


    End Sub

#Region "Events"

    Private Sub ActivatedCB_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ActivatedCB.CheckedChanged
        HasChanges = True
    End Sub

    Private Sub UpdateAgentIfPossible()

        Try
            Me.BeginInvokeIfRequired(Sub()
                                         Try
                                             Me.Enabled = True

                                         Catch ex As Exception
                                             GeneralTrace.Trace.Error(ex)
                                         End Try
                                     End Sub)
            UpdateAgent()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the effective-permissions checkbox only on tabs whose Name is ProfileTAB, ConfigTAB or
    ''' PermissionsTAB. The match is on Name, not on the localized caption, so renaming one of these
    ''' pages hides the checkbox there.
    ''' </summary>
    Private Sub AgentTABs_SelectedTabChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AgentTABs.SelectedPageChanged
        Try
            With CType(sender, DevExpress.XtraTab.XtraTabControl)
                If .SelectedTabPage.Name = "ProfileTAB" Or .SelectedTabPage.Name = "ConfigTAB" _
                    Or .SelectedTabPage.Name = "PermissionsTAB" Then
                    Me.ShowEffectivePermissionsCB.Visible = True
                Else
                    Me.ShowEffectivePermissionsCB.Visible = False
                End If
            End With
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the profile control in Read or Full mode and then reapplies the administrator's
    ''' restrictions. ApplyProfile is what puts the control's state back after the switch.
    ''' </summary>
    Private Sub ShowEffectivePermissionsCB_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowEffectivePermissionsCB.CheckedChanged
        Try
            UpdatePermissions()
            ApplyProfile()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

#Region "Greetings"
    ''' <summary>
    ''' Column 0 holds the Skill and is drawn as usual. Every other column holds an AudioFile and
    ''' shows its Name, or "-" when the cell is Nothing or DBNull.
    ''' </summary>
    Private Sub GreetingsView_CustomDrawCell(sender As Object, e As RowCellCustomDrawEventArgs) Handles GreetingsView.CustomDrawCell
        Try
            If e.Column.AbsoluteIndex > 0 Then
                If e.CellValue Is Nothing Then
                    e.DisplayText = "-"
                ElseIf IsDBNull(e.CellValue) = False Then
                    e.DisplayText = CType(e.CellValue, AudioFile).Name
                Else
                    e.DisplayText = "-"
                End If
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A left click picks a WAV file and stores it in the clicked cell, but only if CheckSoundFile
    ''' accepts it. Any other button offers to delete the file already in the cell. Because the
    ''' language columns are not editable, these dialogs are the only way their cells change.
    ''' </summary>
    Private Sub GreetingsView_CustomRowCellEdit(sender As Object, e As RowCellClickEventArgs) Handles GreetingsView.RowCellClick
        Try
            If CType(e, MouseEventArgs).Button = MouseButtons.Left Then
                Dim Dialog As New OpenFileDialog
                Dialog.DefaultExt = "wav"
                Dialog.Filter = "Wave files (*.wav)|*.wav"

                If Dialog.ShowDialog = DialogResult.OK Then
                    Dim AF As New AudioFile
                    With AF
                        .Name = Dialog.FileName
                        .OriginalFileLocation = Dialog.FileName
                        ' The whole file is read into AudioData before the check. The buffer is
                        ' sized from the stream length, so a 44,144-byte file gives an array
                        ' indexed 0 to 44,143.
                        Using FS As New IO.FileStream(.Name, IO.FileMode.Open, IO.FileAccess.Read)
                            AF.AudioData = New Byte(CInt(FS.Length) - 1) {}
                            FS.Read(AF.AudioData, 0, CInt(FS.Length))
                            FS.Close()
                        End Using
                    End With
                    If CheckSoundFile(Dialog.FileName) Then
                        ' The grid row handle is mapped to its data row, so sorting or filtering
                        ' the view does not change which row is written.
                        GreetingsView.GetDataRow(e.RowHandle)(e.Column.AbsoluteIndex) = AF
                    Else
                        XtraMessageBox.Show(Localize("UnsupportedSoundFile"), Localize("EVT_Warning"), MessageBoxButtons.OK)
                    End If
                End If
            Else
                ' A cell counts as filled only if it is neither Nothing nor DBNull, so an empty
                ' cell shows no delete prompt.
                Dim AF As AudioFile = Nothing
                If GreetingsView.GetDataRow(e.RowHandle)(e.Column.AbsoluteIndex) IsNot Nothing AndAlso IsDBNull(GreetingsView.GetDataRow(e.RowHandle)(e.Column.AbsoluteIndex)) = False Then
                    AF = CType(GreetingsView.GetDataRow(e.RowHandle)(e.Column.AbsoluteIndex), AudioFile)
                End If
                If AF IsNot Nothing Then
                    If XtraMessageBox.Show($"{Localize("Delete")}: {AF.Name}", Localize("Delete"), MessageBoxButtons.OKCancel, MessageBoxIcon.Hand) = DialogResult.OK Then
                        GreetingsView.GetDataRow(e.RowHandle)(e.Column.AbsoluteIndex) = Nothing
                    End If
                End If
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
            XtraMessageBox.Show(ex.Message, Localize("Error"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only for files that NAudio can open as WAV and that have exactly one channel. A
    ''' two-channel recording returns False without logging. A file NAudio cannot parse is logged
    ''' and also returns False.
    ''' </summary>
    Private Function CheckSoundFile(Filename As String) As Boolean
        Try
            Using reader As New NAudio.Wave.WaveFileReader(Filename)
                If reader.WaveFormat.Channels = 1 Then
                    Return True
                End If
                Return False
            End Using
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
        Return False
    End Function

#End Region

    ''' <summary>
    ''' Captions are localized once the form has first been shown.
    ''' </summary>
    Private Sub AgentConfig_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            SetUI()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Order matters. The profile control first saves its settings into its AgentProfile, which is
    ''' then copied to Agent.Profile. After that come the checkboxes, the editors' skills and
    ''' languages, and finally the greetings gathered from the grid table. Each AudioFile is tagged
    ''' with the row's skill and the column's language and given the "WAV" encoding.
    ''' </summary>
    Private Sub SaveData()
        Try
            'IMPORTANT: always use api commands from adminAPI!
            'never modify the properties direclty!
            Profile.SaveSettings()
            Agent.Profile = Profile.AgentProfile


            With Agent
                .Active = ActivatedCB.Checked


                .AnswerAgentRequests = AnswerRequestsCB.Checked

                'save skills & languages
                .Skills = GetSkills()
                .Languages = GetLanguages()

                'send greetings
                Dim onlyGreetings As New List(Of AudioFile)
                For Each row As DataRow In _greetingsTable.Rows
                    ' This is the skill object stored when the table was built, whose Name may
                    ' have been replaced with the localized "Default" text for private skills.
                    Dim skill As Struct_Skill = CType(row.Item("Skill"), Struct_Skill)
                    ' Columns are looked up by lang.Name, so this must be the same language list,
                    ' with the same arguments, that built the columns in
                    ' AgentGreetingFilesReceived. A name with no column makes row.Item throw, and
                    ' the whole save fails.
                    For Each lang As Struct_Language In AdminAPI.GetAllLanguages(False, True).Values
                        ' Cells never filled, or cleared as DBNull, are skipped, and so are files
                        ' without a name.
                        If IsDBNull(row.Item(lang.Name)) = True Then Continue For
                        Dim greeting As AudioFile = CType(row.Item(lang.Name), AudioFile)
                        If String.IsNullOrEmpty(greeting.Name) Then Continue For
                        greeting.Skill = skill
                        greeting.Language = lang
                        ' A file loaded in this form gets its size from its bytes, so 44,144 bytes
                        ' gives Size 44,144. A file taken from the server reply without AudioData
                        ' keeps the Size it already had.
                        If greeting.AudioData IsNot Nothing Then greeting.Size = greeting.AudioData.Length Else greeting.Size = greeting.Size
                        greeting.Encoding = "WAV"
                        onlyGreetings.Add(greeting)
                    Next
                Next
                .GreetingAudioFiles = onlyGreetings
            End With
            ' Greetings are sent before the agent record. Errors are logged and passed on, so
            ' BTNSave_Click keeps the form open with its edits.
            AdminAPI.Request_Admin_Save_AgentGreetingFiles(Agent.ID, Agent.GreetingAudioFiles)
            AdminAPI.Request_Admin_Save_Agent(Agent, ForceSkillLanguageCB.Checked)
        Catch ex As Exception
            AdminTrace.Error(ex)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' F1 opens the help location that AdminAPI reports, through the shell.
    ''' </summary>
    Private Sub Help_Requested(sender As Object, hlpevent As HelpEventArgs) Handles Me.HelpRequested
        Try
            Process.Start(AdminAPI.GetHelpLocation)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the greetings table whenever the server sends this agent's files. It clears rows
    ''' and columns, then adds the Skill column and one AudioFile column per language. After that it
    ''' adds one row per skill and fills each cell with the agent's matching file, or leaves it
    ''' DBNull. It then binds the grid and calls UpdateAgent.
    ''' </summary>
    Private Sub AdminAPI_AgentGreetingFilesReceived(sender As Object, e As AgentGreetingFilesEventArgs) Handles AdminAPI.AgentGreetingFilesReceived
        Me.BeginInvokeIfRequired(
            Sub()
                Try
                    _greetingsTable.Clear()
                    _greetingsTable.Columns.Clear()
                    _greetingsTable.Columns.Add("Skill", GetType(Struct_Skill))
                    For Each language As Struct_Language In AdminAPI.GetAllLanguages(False, True).Values
                        _greetingsTable.Columns.Add(language.Name, GetType(AudioFile))
                    Next
                    For Each skill As Struct_Skill In AdminAPI.GetFilteredSkills(False, True).Values
                        Dim row As DataRow = _greetingsTable.NewRow
                        ' A private skill is shown under the localized "Default" name. The same
                        ' object goes into the row and later into greeting.Skill.
                        If skill.IsPrivate Then skill.Name = Localize("Default")
                        row("Skill") = skill
                        For Each lang As Struct_Language In AdminAPI.GetAllLanguages(False, True).Values
                            If Agent.GreetingAudioFiles IsNot Nothing Then
                                ' A file matches when both its Language and Skill compare equal
                                ' with "=", and entries missing either are ignored. If two files
                                ' match the same cell, only the first is placed, so only that one
                                ' is shown and sent on the next save.
                                If Agent.GreetingAudioFiles.Where(Function(A As AudioFile)
                                                                      Try
                                                                          If A IsNot Nothing AndAlso A.Language IsNot Nothing AndAlso A.Skill IsNot Nothing Then
                                                                              Return A.Language = lang AndAlso A.Skill = skill
                                                                          End If
                                                                          Return False
                                                                      Catch ex As Exception
                                                                          GeneralTrace.Trace.Error(ex)
                                                                      End Try
                                                                      Return False
                                                                  End Function).Count > 0 Then
                                    row(lang.Name) = (Agent.GreetingAudioFiles.Where(Function(A) A IsNot Nothing AndAlso A.Language IsNot Nothing AndAlso A.Skill IsNot Nothing AndAlso A.Language = lang AndAlso A.Skill = skill).FirstOrDefault)
                                End If
                            End If
                        Next
                        _greetingsTable.Rows.Add(row)
                    Next
                    ' AcceptChanges marks the freshly loaded rows as unchanged before the grid is
                    ' bound.
                    _greetingsTable.AcceptChanges()
                    GreetingsGrid.DataSource = _greetingsTable
                    For Each lang As Struct_Language In AdminAPI.GetAllLanguages(False, True).Values
                        ' In-place editing is turned off so that clicks reach
                        ' GreetingsView_CustomRowCellEdit instead of an editor. The caption is set
                        ' to the language name that also keys the column.
                        GreetingsView.Columns.Item(lang.Name).OptionsColumn.AllowEdit = False
                        GreetingsView.Columns.Item(lang.Name).Caption = lang.Name
                    Next
                    UpdateAgent()
                Catch ex As Exception
                    AdminTrace.Error(ex)
                End Try
            End Sub)
    End Sub

#End Region

End Class
